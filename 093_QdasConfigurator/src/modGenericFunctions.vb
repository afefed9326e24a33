Module modGenericFunctions
    '=======================================================================================
    'Returns the formatted double value given string number of decimal palces
    '=======================================================================================
    Function fctFormatDoubleAsString(ByVal value As Double, ByVal decimalPlaces As Integer) As String
        ' Only 1 to 7 places get a fixed pattern; 0, negative or larger counts fall back to CStr
        ' with no rounding. Example: 3.14159 with 2 gives "3.14". The separator follows the
        ' current culture.
        Select Case decimalPlaces
            Case 1 : Return Format(value, "0.0")
            Case 2 : Return Format(value, "0.00")
            Case 3 : Return Format(value, "0.000")
            Case 4 : Return Format(value, "0.0000")
            Case 5 : Return Format(value, "0.00000")
            Case 6 : Return Format(value, "0.000000")
            Case 7 : Return Format(value, "0.0000000")
            Case Else : Return CStr(value)
        End Select
    End Function

    '=======================================================================================
    'Returns the given string trimmed to the required length
    '=======================================================================================
    Function fctCheckStringLength(ByVal myString As String, ByVal length As Integer) As String
        ' Trimming happens before the length test, so surrounding spaces never count towards the
        ' limit. A negative length makes Substring throw.
        myString = myString.Trim
        If myString.Length > length Then
            Return myString.Substring(0, length)
        Else
            Return myString
        End If
    End Function

    '=======================================================================================
    'Returns the given string converted to a double. Method tries to read as is; if fails trys
    'using a numberformatinfo .
    '=======================================================================================
    Function fctStringToDouble(ByVal myString As String) As Double
        Dim resultValue As Double = 0.0
        myString = myString.Trim
        Dim numberFormatInfo As New System.Globalization.NumberFormatInfo
        numberFormatInfo.NumberDecimalSeparator = "."
        numberFormatInfo.NumberGroupSeparator = ","
        Try
            ' The current culture is tried first, without group separators. The point-decimal
            ' format is used only if this parse throws.
            resultValue = Double.Parse(myString, System.Globalization.NumberStyles.Float)
        Catch ex As Exception
            Try
                resultValue = Double.Parse(myString, numberFormatInfo)
            Catch ex2 As Exception
                ' Unparseable text returns 0.0, so a real zero and a failed parse look the same to
                ' callers.
                resultValue = 0.0
            End Try
        End Try
        Return resultValue
    End Function

    '=======================================================================================
    'Wrapper function for code reduction - test if a file exists on disk
    '=======================================================================================
    Public Function fctCheckForFile(ByVal fileName As String) As Boolean
        Return My.Computer.FileSystem.FileExists(fileName)
    End Function

End Module
