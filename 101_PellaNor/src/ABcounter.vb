''' <summary>
''' Keeps two running totals, A and B, and applies numeric strings to whichever one SelectAB has
''' chosen. Increment adds the parsed value, Decrement adds its negation, and Preset sets both
''' totals directly. GetAB reports the totals as text or through ByRef arguments. While nothing is
''' selected, incoming values are ignored.
''' </summary>
Class ABcounter
    Dim A As Double
    Dim B As Double
    Dim bASelected As Boolean = True
    ''' <summary>
    ''' 0 means none, 1 means A and 2 means B; SelectAB leaves it unchanged for any other string.
    ''' </summary>
    Dim iCurJoint As Integer = 0

    Private Sub updateAB(ByVal s As String)
        Try
            ' A string that Double.Parse rejects is dropped by the empty Catch, which leaves both
            ' totals unchanged.
            Dim dValue As Double = Double.Parse(s)
            If (iCurJoint = 1) Then
                A += dValue
            ElseIf iCurJoint = 2 Then
                B += dValue
            End If
        Catch

        End Try
    End Sub
    Public Sub SelectAB(ByVal s As String)
        If s = "A" Then
            iCurJoint = 1
        ElseIf s = "B" Then
            iCurJoint = 2
        ElseIf s = "N" Then
            iCurJoint = 0
        End If
    End Sub
    Public Function IsDifferentAB(ByVal sAB As String) As Boolean
        If sAB = "A" And (iCurJoint <> 1) Then
            Return True
        ElseIf sAB = "B" And (iCurJoint <> 2) Then
            Return True
        End If

        Return False
    End Function


    Public Function GetSelectedAB() As Integer
        Return iCurJoint
    End Function
    Public Sub Increment(ByVal s As String)
        updateAB(s)
    End Sub
    Public Sub Decrement(ByVal s As String)
        ' Negates by adding or removing a leading "-", so "2.5" adds -2.5 and "-2.5" adds 2.5.
        Dim t As String = s.Trim()
        If t.StartsWith("-") Then
            updateAB(t.Substring(1))
        Else
            updateAB("-" + t)
        End If
    End Sub
    Public Sub Preset(ByVal valueA As Double, ByVal valueB As Double)
        A = valueA
        B = valueB
    End Sub
    Public Function GetAB() As String
        Return Format(A, "0.0") + " " + Format(B, "0.0")
    End Function
    Public Sub GetAB(ByRef valueA As Double, ByRef valueB As Double)
        valueA = A
        valueB = B

    End Sub

End Class
