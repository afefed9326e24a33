' Splits the collected hit points in EinzelP into two symmetry planes and appends them as a
' features block to the shared XML_String builder. The axis whose vector component is largest in
' magnitude on the first point is picked as the mirror axis. Each point is then compared with that
' first point along the chosen axis and sorted into plane_1 or plane_2. Any exception is counted
' in FatalErrors and logged rather than thrown.
Imports System.Math
Imports System.Text


Partial Public Class Calibrator

    Private Sub Write_ME_SymmetyPlanes(ByVal ME_Data_ As ME_Data)
        Try

            Dim sep As String = ChrW(34)
            ' Starting at 99 puts every point in plane_2 when no axis is chosen, because 99 fails
            ' both limits of the test below.
            Dim d As Double = 99
            Dim e As Double = 99
            Dim g_axis As String = ""

            'Ermitteln Spiegelachse
            Dim pls1 As List(Of String) = New List(Of String)
            Dim pls2 As List(Of String) = New List(Of String)
            ' With an empty EinzelP no axis is set, the loop does not run, and both planes are
            ' written with numberOfPoints="0".
            If EinzelP.Count >= 1 Then

                ' All three tests use strict greater-than, so a tie for the largest component,
                ' such as VX = VY = 0.7, leaves g_axis empty.
                If Math.Abs(Val(EinzelP.Item(0).VX)) > Math.Abs(Val(EinzelP.Item(0).VY)) And Math.Abs(Val(EinzelP.Item(0).VX)) > Math.Abs(Val(EinzelP.Item(0).VZ)) Then
                    g_axis = "X"
                End If

                If Math.Abs(Val(EinzelP.Item(0).VY)) > Math.Abs(Val(EinzelP.Item(0).VX)) And Math.Abs(Val(EinzelP.Item(0).VY)) > Math.Abs(Val(EinzelP.Item(0).VZ)) Then
                    g_axis = "Y"
                End If

                If Math.Abs(Val(EinzelP.Item(0).VZ)) > Math.Abs(Val(EinzelP.Item(0).VX)) And Math.Abs(Val(EinzelP.Item(0).VZ)) > Math.Abs(Val(EinzelP.Item(0).VY)) Then
                    g_axis = "Z"
                End If


            End If


            pls1 = New List(Of String)
            pls2 = New List(Of String)
            d = 99
            e = 99
            ' Point 0 is compared with itself, so when an axis is set it always goes to plane_1
            ' with d = e = 0.
            For i256 As Integer = 0 To EinzelP.Count - 1
                Select Case g_axis
                    Case "X"
                        d = Val(EinzelP.Item(0).VX) - Val(EinzelP.Item(i256).VX)
                        e = Val(EinzelP.Item(0).x) - Val(EinzelP.Item(i256).x)
                    Case "Y"
                        d = Val(EinzelP.Item(0).VY) - Val(EinzelP.Item(i256).VY)
                        e = Val(EinzelP.Item(0).y) - Val(EinzelP.Item(i256).y)
                    Case "Z"
                        d = Val(EinzelP.Item(0).VZ) - Val(EinzelP.Item(i256).VZ)
                        e = Val(EinzelP.Item(0).Z) - Val(EinzelP.Item(i256).Z)
                End Select

                ' With first point VX = 0.9 and x = 10, a point with VX = 0.6 and x = 10.8 gives d
                ' = 0.3 and e = -0.8, so it goes to plane_1.
                If Math.Abs(d) <= 0.5 And Math.Abs(e) <= 1 Then
                    pls1.Add("<hitpoint>" & "x=" & FormatVal(EinzelP.Item(i256).x) & " y=" & FormatVal(EinzelP.Item(i256).y) & " z=" & FormatVal(EinzelP.Item(i256).Z) & " vx=" & FormatVal(EinzelP.Item(i256).VX) & " vy=" & FormatVal(EinzelP.Item(i256).VY) & " vz=" & FormatVal(EinzelP.Item(i256).VZ) & " r=" & FormatVal(EinzelP.Item(i256).TRadius) & "</hitpoint>")
                Else
                    pls2.Add("<hitpoint>" & "x=" & FormatVal(EinzelP.Item(i256).x) & " y=" & FormatVal(EinzelP.Item(i256).y) & " z=" & FormatVal(EinzelP.Item(i256).Z) & " vx=" & FormatVal(EinzelP.Item(i256).VX) & " vy=" & FormatVal(EinzelP.Item(i256).VY) & " vz=" & FormatVal(EinzelP.Item(i256).VZ) & " r=" & FormatVal(EinzelP.Item(i256).TRadius) & "</hitpoint>")

                End If
            Next

            XML_String.AppendLine(Funktionen.Tab_(4) & "<features>")
            ' The count is trimmed because Str adds a leading space for non-negative numbers.
            XML_String.AppendLine(Funktionen.Tab_(5) & "<plane_1 numberOfPoints=" & sep & Trim(Str(pls1.Count)) & sep & ">")
            For i256 As Integer = 0 To pls1.Count - 1
                XML_String.AppendLine(Funktionen.Tab_(6) & pls1.Item(i256))
            Next
            XML_String.AppendLine(Funktionen.Tab_(5) & "</plane_1>")
            XML_String.AppendLine(Funktionen.Tab_(5) & "<plane_2 numberOfPoints=" & sep & Trim(Str(pls2.Count)) & sep & ">")
            For i256 As Integer = 0 To pls2.Count - 1
                XML_String.AppendLine(Funktionen.Tab_(6) & pls2.Item(i256))
            Next
            XML_String.AppendLine(Funktionen.Tab_(5) & "</plane_2>")
            XML_String.AppendLine(Funktionen.Tab_(4) & "</features>")

        Catch ex As Exception
            ' The partial features block already written stays in XML_String when an exception
            ' occurs.
            FatalErrors += 1
            Logfile("", vbNewLine & "Write_ME_SymmetryPlanes:" & vbNewLine & ex.Message & vbNewLine & ex.StackTrace & vbNewLine)
        End Try
    End Sub


End Class
