' Loads probe calibration data from the most recently accessed .txt file in the calibData
' subfolder of Inspection_FilePath into the shared CalibData and StylusData dictionaries. Each
' line is checked both as a "name: value" pair, which fills system-level fields, and as a
' fixed-width row whose 18-character label picks one of nine parallel lists that gather up to
' three stylus values per row. A "stylus sys." line closes the previous system by turning its
' gathered columns into StylusData entries and then opens a new one. The last system is closed
' after the file ends, and any exception is counted and logged.
Imports System.IO
Imports System.Text

Partial Public Class Calibrator

    ''' <summary>
    ''' Both dictionaries are recreated at the start of each call, so earlier contents are dropped
    ''' even when the folder or a file is missing.
    ''' </summary>
    Private Sub LeseCalibData()
        Dim FileAccess As Date
        Dim NewestCalibFile As String = ""
        ' Baseline for the newest-file search: any file whose access time is later than this can
        ' replace it.
        Dim NewestCalibFileAccess As Date = "01.01.1900"

        CalibData = New Dictionary(Of String, CalibData_DEF)
        ' Record for the system being read. Key-value lines fill its fields, and it goes into
        ' CalibData once its CAA line is read.
        Dim CalibData_Singleton As New CalibData_DEF
        StylusData = New Dictionary(Of String, StylusData_DEF)
        ' Refilled field by field for each stylus column before each StylusData.Add call.
        Dim StylusData_Singleton As New StylusData_DEF

        ' The nine lists are parallel: index i of each list holds one field of the i-th stylus
        ' column of the current system. The flush loops run to StylusName.Count, so if another
        ' list is shorter, an out-of-range exception ends the read in the Catch block.
        Dim StylusName As New List(Of String)
        Dim StylusNr As New List(Of String)
        Dim StylusX As New List(Of String)
        Dim StylusY As New List(Of String)
        Dim StylusZ As New List(Of String)
        Dim StylusR As New List(Of String)
        Dim StylusVektorX As New List(Of String)
        Dim StylusVektorY As New List(Of String)
        Dim StylusVektorZ As New List(Of String)

        Try
            If My.Computer.FileSystem.DirectoryExists(Inspection_FilePath & "\calibData") Then
                ' Only .txt files directly in calibData are considered; subfolders are not
                ' searched.
                Dim MyDir() As String = Directory.GetFiles(Inspection_FilePath & "\calibData", "*.txt")
                For Each ThisFile As String In MyDir
                    ' Selection uses the last access time, not the last write time.
                    FileAccess = My.Computer.FileSystem.GetFileInfo(ThisFile).LastAccessTime
                    ' The comparison is in whole seconds and must be strictly positive. A file
                    ' accessed in the same second as the current best does not replace it, so the
                    ' one listed first is kept.
                    If DateDiff("s", NewestCalibFileAccess, FileAccess) > 0 Then
                        NewestCalibFileAccess = FileAccess
                        NewestCalibFile = ThisFile
                    End If
                Next

                ' If no file beat the baseline, NewestCalibFile keeps its initial value and
                ' nothing is read.
                If Trim(NewestCalibFile) <> "" Then
                    Using SR_CalibData As New StreamReader(NewestCalibFile, FileEncoding)
                    Dim FileLine As String = ""
                    Dim PointerPos As Integer = 0
                    Dim ParName As String = ""
                    Dim ParValue As String = ""
                    While SR_CalibData.EndOfStream = False
                        FileLine = SR_CalibData.ReadLine
                        ' InStr is 1-based. For "Type : Star", PointerPos is 6, so ParName becomes
                        ' "Type" and ParValue becomes "Star". Only the first colon splits the
                        ' line, so later colons stay in the value.
                        PointerPos = InStr(FileLine, ":")
                        If PointerPos > 0 Then
                            ParName = Trim(Left(FileLine, PointerPos - 1))
                            ParValue = Trim(Mid(FileLine, PointerPos + 1))

                            ' Yes/no answers in several languages are normalised to "true"/"false"
                            ' before being stored, whatever the parameter is.
                            Select Case LCase(ParValue)
                                Case "nein", "no", "아니오", "non"
                                    ParValue = "false"
                                Case "ja", "yes", "예", "oui"
                                    ParValue = "true"
                            End Select

                            ' Names are compared in lower case, so "Stylus Sys." and "STYLUS SYS."
                            ' both match. Names not listed here are ignored.
                            Select Case LCase(ParName)
                                Case "stylus sys.", "tastersys.", "configuração.", "conf. de palp.", "스타일러스 시스템", "syst. stylet"
                                    ' A new system header first flushes the stylus columns
                                    ' gathered for the previous system. On the first header the
                                    ' lists are still empty, so nothing is flushed.
                                    If StylusName.Count > 0 Then
                                        For i As Integer = 0 To StylusName.Count - 1
                                            StylusData_Singleton.SystemName = CalibData_Singleton.StylusSys
                                            StylusData_Singleton.Name = StylusName(i)
                                            StylusData_Singleton.Number = StylusNr(i)
                                            StylusData_Singleton.X = StylusX(i)
                                            StylusData_Singleton.Y = StylusY(i)
                                            StylusData_Singleton.Z = StylusZ(i)
                                            StylusData_Singleton.R = StylusR(i)
                                            StylusData_Singleton.VectorX = StylusVektorX(i)
                                            StylusData_Singleton.VectorY = StylusVektorY(i)
                                            StylusData_Singleton.VectorZ = StylusVektorZ(i)
                                            ' Key is system name, underscore, stylus number:
                                            ' system "A1" with number "3" gives "A1_3".
                                            ' Dictionary.Add throws on a repeated key, which sends
                                            ' control to the Catch block and stops reading.
                                            StylusData.Add(CalibData_Singleton.StylusSys & "_" & StylusData_Singleton.Number, StylusData_Singleton)
                                        Next
                                    End If
                                    ' A fresh record and fresh lists keep the new system's values
                                    ' apart from the entries already stored.
                                    CalibData_Singleton = New CalibData_DEF
                                    CalibData_Singleton.StylusSys = ParValue
                                    StylusName = New List(Of String)
                                    StylusNr = New List(Of String)
                                    StylusX = New List(Of String)
                                    StylusY = New List(Of String)
                                    StylusZ = New List(Of String)
                                    StylusR = New List(Of String)
                                    StylusVektorX = New List(Of String)
                                    StylusVektorY = New List(Of String)
                                    StylusVektorZ = New List(Of String)

                                Case "type", "typ", "probeart", "tipo", "타입"
                                    CalibData_Singleton.Type = ParValue
                                Case "rotation head", "drehkopf", "cabeçote rotação", "cabezal giratorio", "회전 헤드", "tête rotative"
                                    CalibData_Singleton.RotationHead = ParValue
                                Case "caa"
                                    CalibData_Singleton.CAA = ParValue
                                    ' The system enters CalibData only when its CAA line appears,
                                    ' so a block without one gets no CalibData entry. A repeated
                                    ' system name makes Add throw.
                                    CalibData.Add(CalibData_Singleton.StylusSys, CalibData_Singleton)
                            End Select
                        End If

                        ' Every line reaches this second check, including lines already handled as
                        ' key-value pairs. Columns 1 to 18 hold the row label. Left returns the
                        ' whole line when it is shorter than 18 characters.
                        Dim Desig18 As String = Trim(Left(FileLine, 18))
                        Select Case LCase(Desig18)
                            Case "taster", "stylus", "apalpador", "palpador", "스타일러스", "stylet"
                                ParName = ""
                                ' Values sit in 18-character columns starting at 19, 37 and 55. A
                                ' column is read only when the line reaches its last character. A
                                ' 50-character line yields just the first value, and the
                                ' part-filled second column is skipped.
                                If Len(FileLine) >= 36 Then
                                    ParName = Trim(Mid(FileLine, 19, 18))
                                    StylusName.Add(ParName)
                                End If
                                If Len(FileLine) >= 54 Then
                                    ParName = Trim(Mid(FileLine, 37, 18))
                                    StylusName.Add(ParName)
                                End If
                                If Len(FileLine) >= 72 Then
                                    ParName = Trim(Mid(FileLine, 55, 18))
                                    StylusName.Add(ParName)
                                End If
                            ' Several spellings per language are accepted for the number row,
                            ' since its values become part of the StylusData key.
                            Case "tasternr.", "stylus no.", "apalp. nr.", "n° palp.", "nº palp.", "번호", "stylet n°"
                                ParName = ""
                                If Len(FileLine) >= 36 Then
                                    ParName = Trim(Mid(FileLine, 19, 18))
                                    StylusNr.Add(ParName)
                                End If
                                If Len(FileLine) >= 54 Then
                                    ParName = Trim(Mid(FileLine, 37, 18))
                                    StylusNr.Add(ParName)
                                End If
                                If Len(FileLine) >= 72 Then
                                    ParName = Trim(Mid(FileLine, 55, 18))
                                    StylusNr.Add(ParName)
                                End If
                            ' Coordinate rows are matched by their bare axis letter after trimming
                            ' and lower-casing.
                            Case "x"
                                ParName = ""
                                If Len(FileLine) >= 36 Then
                                    ParName = Trim(Mid(FileLine, 19, 18))
                                    StylusX.Add(ParName)
                                End If
                                If Len(FileLine) >= 54 Then
                                    ParName = Trim(Mid(FileLine, 37, 18))
                                    StylusX.Add(ParName)
                                End If
                                If Len(FileLine) >= 72 Then
                                    ParName = Trim(Mid(FileLine, 55, 18))
                                    StylusX.Add(ParName)
                                End If
                            Case "y"
                                ParName = ""
                                If Len(FileLine) >= 36 Then
                                    ParName = Trim(Mid(FileLine, 19, 18))
                                    StylusY.Add(ParName)
                                End If
                                If Len(FileLine) >= 54 Then
                                    ParName = Trim(Mid(FileLine, 37, 18))
                                    StylusY.Add(ParName)
                                End If
                                If Len(FileLine) >= 72 Then
                                    ParName = Trim(Mid(FileLine, 55, 18))
                                    StylusY.Add(ParName)
                                End If
                            Case "z"
                                ParName = ""
                                If Len(FileLine) >= 36 Then
                                    ParName = Trim(Mid(FileLine, 19, 18))
                                    StylusZ.Add(ParName)
                                End If
                                If Len(FileLine) >= 54 Then
                                    ParName = Trim(Mid(FileLine, 37, 18))
                                    StylusZ.Add(ParName)
                                End If
                                If Len(FileLine) >= 72 Then
                                    ParName = Trim(Mid(FileLine, 55, 18))
                                    StylusZ.Add(ParName)
                                End If
                            ' Radius values are kept as trimmed text like every other column; no
                            ' number conversion happens here.
                            Case "radius", "radio", "raio", "반경", "rayon"
                                ParName = ""
                                If Len(FileLine) >= 36 Then
                                    ParName = Trim(Mid(FileLine, 19, 18))
                                    StylusR.Add(ParName)
                                End If
                                If Len(FileLine) >= 54 Then
                                    ParName = Trim(Mid(FileLine, 37, 18))
                                    StylusR.Add(ParName)
                                End If
                                If Len(FileLine) >= 72 Then
                                    ParName = Trim(Mid(FileLine, 55, 18))
                                    StylusR.Add(ParName)
                                End If
                            ' Direction-vector rows fill their own three lists in the same column
                            ' layout as the coordinates.
                            Case "x-vektor", "x vector", "vector x", "x 벡터", "vecteur x"
                                ParName = ""
                                If Len(FileLine) >= 36 Then
                                    ParName = Trim(Mid(FileLine, 19, 18))
                                    StylusVektorX.Add(ParName)
                                End If
                                If Len(FileLine) >= 54 Then
                                    ParName = Trim(Mid(FileLine, 37, 18))
                                    StylusVektorX.Add(ParName)
                                End If
                                If Len(FileLine) >= 72 Then
                                    ParName = Trim(Mid(FileLine, 55, 18))
                                    StylusVektorX.Add(ParName)
                                End If
                            Case "y-vektor", "y vector", "vector y", "y 벡터", "vecteur y"
                                ParName = ""
                                If Len(FileLine) >= 36 Then
                                    ParName = Trim(Mid(FileLine, 19, 18))
                                    StylusVektorY.Add(ParName)
                                End If
                                If Len(FileLine) >= 54 Then
                                    ParName = Trim(Mid(FileLine, 37, 18))
                                    StylusVektorY.Add(ParName)
                                End If
                                If Len(FileLine) >= 72 Then
                                    ParName = Trim(Mid(FileLine, 55, 18))
                                    StylusVektorY.Add(ParName)
                                End If
                            Case "z-vektor", "z vector", "vector z", "z 벡터", "vecteur z"
                                ParName = ""
                                If Len(FileLine) >= 36 Then
                                    ParName = Trim(Mid(FileLine, 19, 18))
                                    StylusVektorZ.Add(ParName)
                                End If
                                If Len(FileLine) >= 54 Then
                                    ParName = Trim(Mid(FileLine, 37, 18))
                                    StylusVektorZ.Add(ParName)
                                End If
                                If Len(FileLine) >= 72 Then
                                    ParName = Trim(Mid(FileLine, 55, 18))
                                    StylusVektorZ.Add(ParName)
                                End If
                        End Select

                    End While
                    End Using

                    ' After the file ends, the last system's columns are flushed here, because no
                    ' later "stylus sys." line does it. The same key and list-length rules as the
                    ' flush inside the loop apply.
                    If StylusName.Count > 0 Then
                        For i As Integer = 0 To StylusName.Count - 1
                            StylusData_Singleton.SystemName = CalibData_Singleton.StylusSys
                            StylusData_Singleton.Name = StylusName(i)
                            StylusData_Singleton.Number = StylusNr(i)
                            StylusData_Singleton.X = StylusX(i)
                            StylusData_Singleton.Y = StylusY(i)
                            StylusData_Singleton.Z = StylusZ(i)
                            StylusData_Singleton.R = StylusR(i)
                            StylusData_Singleton.VectorX = StylusVektorX(i)
                            StylusData_Singleton.VectorY = StylusVektorY(i)
                            StylusData_Singleton.VectorZ = StylusVektorZ(i)
                            StylusData.Add(CalibData_Singleton.StylusSys & "_" & StylusData_Singleton.Number, StylusData_Singleton)
                        Next
                    End If

                End If
            End If

        Catch ex As Exception
            ' Any exception, whether from file access, a repeated key or a short list, ends up
            ' here. Entries added before the failure stay in the dictionaries.
            FatalErrors += 1
            ' The log entry combines message 117 from LangString with the exception message and
            ' stack trace, each on its own line.
            Logfile("", LangString(117) & vbNewLine & ex.Message & vbNewLine & ex.StackTrace)
        End Try

    End Sub

End Class
