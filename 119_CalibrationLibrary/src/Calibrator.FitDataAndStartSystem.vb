' Builds the best-fit report for one characteristic, reads the start coordinate system, writes the
' run log, and ranks two counts for an icon. Suche_Einpassdaten and LeseStartSystemData each walk
' a list of entries that carry a nesting level (Ebene) and a text line. They treat a keyword line
' as the start of a section and end it when a later line is shallower. Both store their results in
' class fields, count errors in FatalErrors and report them through Logfile. Logfile builds a
' fresh Export.log when called with "init" or when no log exists, and otherwise appends to it.
Option Strict Off
Option Explicit On

Imports System.IO
Imports System.Text
Imports System.Threading

Partial Public Class Calibrator

    ''' <summary>
    ''' Finds the block headed by RefMMNR_ in Insp_ConstructedGeo and collects its fitted elements,
    ''' evaluation lines, fit method, rotation and translation flags into Einpassung. It then writes
    ''' one row per element to OutputFile, which must already be open. The return value is always an
    ''' empty string, and failures are only logged.
    ''' </summary>
    Private Function Suche_Einpassdaten(ByVal MMNR_, ByVal RefMMNR_) As Object
        Suche_Einpassdaten = ""
        Try
            Dim Einpassung_aktiv As String = ""
            Dim TranslationAktiv As String = ""
            Dim MMNR_Text As Integer = -1
            Dim Padding As Object
            Dim Zeile_TXT As String = ""
            Dim help_P As Integer = 0

            ' Einpassung is reset and given new lists and a zero counter, so nothing from an
            ' earlier characteristic carries over into this one.
            Einpassung = Nothing

            Einpassung.Elemente = New List(Of String)
            Einpassung.Evaluation = New List(Of String)
            Einpassung.ElementZaehler = 0

            ' Reading a line inside the loop advances i, and the For step then continues after it,
            ' so lines already read are not visited again. Padding keeps the level of the line the
            ' iteration started on.
            For i = 0 To Insp_ConstructedGeo.Count - 1
                Padding = Trim(Insp_ConstructedGeo(i).Ebene)
                Zeile_TXT = Trim(Insp_ConstructedGeo(i).Text.Replace("#", ""))

                ' The start line is matched in lower case after '#' is removed. Its level becomes
                ' the lower bound for the block; until it is found, MMNR_Text stays -1, the level
                ' check below never ends the loop, and no other keyword is acted on.
                If LCase(Zeile_TXT) = "('" + LCase(RefMMNR_) + "' ' ->'" Then
                    MMNR_Text = Val(Padding)
                    Einpassung_aktiv = "J"
                End If

                If Einpassung_aktiv = "J" Then
                    Select Case LCase(Zeile_TXT)
                        Case "tolerancezone:"
                            TranslationAktiv = "J"

                        ' Searches the next ten lines at most for the element identifier. The
                        ' first match adds one element and stops the search.
                        Case "omcfelementfe"
                            For j = 1 To 10
                                i = i + 1
                                Zeile_TXT = Trim(Insp_ConstructedGeo(i).Text.Replace("#", ""))
                                Select Case LCase(Left(Zeile_TXT, 13))
                                    Case "identifier: '"
                                        ' The identifier text starts after the 13-character
                                        ' prefix. For example, "identifier: 'P1'" has its closing
                                        ' quote at position 16, so Mid takes 16 - 14 = 2
                                        ' characters starting at 14, giving "P1".
                                        help_P = InStr(14, Zeile_TXT, "'")
                                        Einpassung.ElementZaehler += 1
                                        Einpassung.Elemente.Add(Mid(Zeile_TXT, 14, help_P - 14))
                                        Exit For
                                End Select
                            Next

                        Case "evaluation:"
                            ' Wenn keine Sollpunkte im Element angemeldet wurden kann hier noch omgeofit stehen (COPA)
                            ' Wenn die Merkmalstype aber nicht angemeldet wurde (z.B. Abstand2D) dann kommt zur Zeit keine Einpassung !!
                            ' The line after evaluation: is its value and is always read; further
                            ' lines only while they lie deeper than the evaluation: line.
                            For j = 1 To 10
                                If i + 1 >= Insp_ConstructedGeo.Count OrElse (j > 1 AndAlso Val(Trim(Insp_ConstructedGeo(i + 1).Ebene)) <= Val(Padding)) Then
                                    Exit For
                                End If
                                i = i + 1
                                Zeile_TXT = Trim(Insp_ConstructedGeo(i).Text.Replace("#", ""))
                                Select Case LCase(Zeile_TXT)
                                    ' An omgeofit2d line takes one away from the element count
                                    ' written to the output, but it removes no name from Elemente.
                                    ' For example, three identifiers and one omgeofit2d line
                                    ' produce a count of 2 in each of the three rows.
                                    Case "omgeofit2d"
                                        Einpassung.ElementZaehler -= 1
                                    Case Else
                                        Einpassung.Evaluation.Add(Zeile_TXT)
                                End Select
                            Next

                    End Select

                    ' Zeile_TXT may already hold the last line read by one of the inner loops
                    ' above, so the tests below look at that line and not at the line this
                    ' iteration started on.
                    If TranslationAktiv = "J" Then
                        Select Case LCase(Zeile_TXT)
                            Case "evaltype:"
                                i = i + 1
                                Zeile_TXT = Trim(Insp_ConstructedGeo(i).Text.Replace("#", ""))
                                Einpassung.Einpassmethode = Zeile_TXT
                            Case "translation:"
                                For j = 1 To 10
                                    i = i + 1
                                    Zeile_TXT = Trim(Insp_ConstructedGeo(i).Text.Replace("#", ""))
                                    If LCase(Left(Zeile_TXT, 5)) = "array" Then
                                        Einpassung.Translation = Funktionen.TextFilter(Trim(Mid(Zeile_TXT, 6)))
                                        ' Funktionen.TextFilter turns the array's two flags into
                                        ' one string. For example, "true false" gives an overall
                                        ' Translation of "true", with X true and Y false. Any
                                        ' other result stays in Translation, and TranslationX and
                                        ' TranslationY keep their previous values.
                                        Select Case Einpassung.Translation
                                            Case "true true"
                                                Einpassung.Translation = "true"
                                                Einpassung.TranslationX = "true"
                                                Einpassung.TranslationY = "true"
                                            Case "true false"
                                                Einpassung.Translation = "true"
                                                Einpassung.TranslationX = "true"
                                                Einpassung.TranslationY = "false"
                                            Case "false true"
                                                Einpassung.Translation = "true"
                                                Einpassung.TranslationX = "false"
                                                Einpassung.TranslationY = "true"
                                            Case "false false"
                                                Einpassung.Translation = "false"
                                                Einpassung.TranslationX = "false"
                                                Einpassung.TranslationY = "false"
                                        End Select
                                        Exit For
                                    End If
                                Next

                        End Select


                        Select Case LCase(Left(Zeile_TXT, 9))
                            Case "rotation:"
                                ' Rotation is the rest of the same line after "rotation:". It is
                                ' trimmed only when the row is written.
                                Einpassung.Rotation = (Mid(Zeile_TXT, 10))
                        End Select

                        Select Case LCase(Left(Zeile_TXT, 17))
                            Case "maxrotationvalue:"
                                ' maxrotationvalue: closes the tolerance zone section, so later
                                ' evaltype, translation and rotation lines are ignored until
                                ' another tolerancezone: line appears.
                                TranslationAktiv = ""
                        End Select

                    End If

                End If

                ' Ends the scan at the first line that is shallower than the start line, which is
                ' where the characteristic's block ends.
                If Val(Padding) < MMNR_Text Then
                    Exit For
                End If

            Next

            ' Fields 0 to 7 are the same for every row, and only field 8 changes per element. When
            ' no element was found, nothing is written for this characteristic.
            IoOut_64_(0) = Trim(MMNR_)
            IoOut_64_(1) = "lochbildeinpassung"
            IoOut_64_(2) = Trim(Str(Einpassung.ElementZaehler))
            IoOut_64_(3) = Trim(Einpassung.Einpassmethode)
            IoOut_64_(4) = Trim(Einpassung.Rotation)
            IoOut_64_(5) = Trim(Einpassung.Translation)
            IoOut_64_(6) = Trim(Einpassung.TranslationX)
            IoOut_64_(7) = Trim(Einpassung.TranslationY)

            For i = 0 To Einpassung.Elemente.Count - 1
                IoOut_64_(8) = Einpassung.Elemente(i)
                ' The fields are joined with the control character Chr(20), so a field value must
                ' not contain that character.
                OutputLine = IoOut_64_(0) & Chr(20) & _
                            IoOut_64_(1) & Chr(20) & _
                            IoOut_64_(2) & Chr(20) & _
                            IoOut_64_(3) & Chr(20) & _
                            IoOut_64_(4) & Chr(20) & _
                            IoOut_64_(5) & Chr(20) & _
                            IoOut_64_(6) & Chr(20) & _
                            IoOut_64_(7) & Chr(20) & _
                            IoOut_64_(8)
                OutputFile.WriteLine(OutputLine)

            Next

            Suche_Einpassdaten = ""

        Catch ex As Exception
            ' Errors are counted and logged with their stack trace, and none are rethrown, so the
            ' caller continues with whatever rows were already written.
            FatalErrors += 1
            Logfile("", vbCrLf & "Suche_Einpassdaten:" & vbCrLf & ex.Message & vbCrLf & ex.StackTrace & vbCrLf)
        End Try
    End Function

    ''' <summary>
    ''' Reads the start system from Insp_baseSystem into StartSystemData: three matrix rows from the
    ''' array lines under matrix:, and X, Y and Z from the lines under vector:. Each section is
    ''' tracked by the level its children must keep, where -1 means the section is inactive. If no
    ''' startsystem: line exists, StartSystemAktiv stays False.
    ''' </summary>
    Private Sub LeseStartSystemData(ct As CancellationToken)
        Try
            Dim PadHEB As Integer = -1
            Dim SetSystemAktiv_Lv2 As Integer = -1
            Dim Settings_AktivLv3 As Integer = -1
            Dim Vektor_AktivLv3 As Integer = -1

            Dim Zeile_TXT As String = ""

            Dim Array_Vector_Help As Integer = 0

            StartSystemData = Nothing
            StartSystemAktiv = False

            For i = 0 To Insp_baseSystem.Count - 1
                ' A cancelled token stops the scan, and the values read up to that point are kept.
                If ct.IsCancellationRequested Then
                    Exit For
                End If

                Zeile_TXT = Trim(Insp_baseSystem(i).Text.Replace("#", ""))

                Select Case LCase(Zeile_TXT)
                    Case "startsystem:"
                        PadHEB = Insp_baseSystem(i).Ebene + 1
                        ' The For step adds one more to i, so the line right after a section
                        ' header is never examined. For example, a header at index 10 leads to
                        ' index 12 next. The same applies to settings:, matrix: and vector:.
                        i += 1
                        StartSystemAktiv = True

                End Select

                If PadHEB > 0 Then
                    Select Case LCase(Zeile_TXT)
                        Case "settings:"
                            SetSystemAktiv_Lv2 = Insp_baseSystem(i).Ebene + 1
                            i += 1
                        Case "matrix:"
                            ' A matrix: line is taken only while no settings: section is open, so
                            ' a matrix nested under settings is ignored.
                            If SetSystemAktiv_Lv2 <= 0 Then
                                Settings_AktivLv3 = Insp_baseSystem(i).Ebene + 1
                                i += 1
                            End If
                        Case "vector:"
                            If Vektor_AktivLv3 <= 0 Then
                                Vektor_AktivLv3 = Insp_baseSystem(i).Ebene + 1
                                i += 1
                            End If
                    End Select

                    If SetSystemAktiv_Lv2 > 0 Then
                        If Insp_baseSystem(i).Ebene < SetSystemAktiv_Lv2 Then
                            SetSystemAktiv_Lv2 = -1
                        End If
                    End If

                    If Settings_AktivLv3 > 0 Then
                        Select Case LCase(Left(Zeile_TXT, 5))
                            Case "array"
                                ' Only array lines longer than six characters advance the row
                                ' counter, which cycles 1, 2, 3 into VX, VY, VZ and then returns
                                ' to 0 for the next matrix. Closing brackets are stripped from the
                                ' values.
                                If Len(Zeile_TXT) > 6 Then
                                    Array_Vector_Help += 1
                                End If
                                Select Case Array_Vector_Help
                                    Case 1
                                        StartSystemData.Matrix_VX = Trim(Mid(Zeile_TXT, 6).Replace(")", ""))
                                    Case 2
                                        StartSystemData.Matrix_VY = Trim(Mid(Zeile_TXT, 6).Replace(")", ""))
                                    Case 3
                                        StartSystemData.Matrix_VZ = Trim(Mid(Zeile_TXT, 6).Replace(")", ""))
                                        Array_Vector_Help = 0
                                End Select
                        End Select
                        ' A line shallower than the required child level closes the section. The
                        ' check runs after the line itself has been used.
                        If Insp_baseSystem(i).Ebene < Settings_AktivLv3 Then
                            Settings_AktivLv3 = -1
                        End If
                    End If

                    If Vektor_AktivLv3 > 0 Then
                        Select Case LCase(Left(Zeile_TXT, 2))
                            Case "x:"
                                StartSystemData.Matrix_X = Trim(Mid(Zeile_TXT, 3).Replace(")", ""))
                            Case "y:"
                                StartSystemData.Matrix_Y = Trim(Mid(Zeile_TXT, 3).Replace(")", ""))
                            Case "z:"
                                StartSystemData.Matrix_Z = Trim(Mid(Zeile_TXT, 3).Replace(")", ""))
                        End Select
                        If Insp_baseSystem(i).Ebene < Vektor_AktivLv3 Then
                            Vektor_AktivLv3 = -1
                        End If
                    End If

                    ' Leaving the startsystem: section ends the scan, so a later startsystem:
                    ' block is not read.
                    If Insp_baseSystem(i).Ebene < PadHEB Then
                        PadHEB = -1
                        Exit For
                    End If

                End If

            Next

        Catch ex As Exception
            FatalErrors += 1
            Logfile("", LangString(125) & vbCrLf & ex.Message & vbCrLf & ex.StackTrace)
        End Try
    End Sub

    ''' <summary>
    ''' Writes to Export.log in the inspection folder and keeps Export.erc holding the number of
    ''' entries appended since the log was last created.
    ''' </summary>
    Private Sub Logfile(ByVal Aktion As String, ByVal LogText As String)
        Dim LogWriter As FileStream
        Dim SW As StreamWriter

        ' Aktion is compared without regard to case. A call that finds no log file only creates
        ' the header and resets the counter, and its LogText is not written.
        If LCase(Aktion) = "init" Or Not My.Computer.FileSystem.FileExists(Inspection_FilePath & "\Export.log") Then

            If My.Computer.FileSystem.FileExists(Inspection_FilePath & "\Export.log") Then
                My.Computer.FileSystem.DeleteFile(Inspection_FilePath & "\Export.log")
            End If

            ' Open the file to write to.
            LogWriter = Nothing
            LogWriter = New IO.FileStream(Inspection_FilePath & "\Export.log", FileMode.Create)
            SW = New StreamWriter(LogWriter, FileEncoding)
            SW.WriteLine("=========================================================================================================================")
            SW.WriteLine((Format(Date.Today, "d.MMMM.yyyy")) & "   " & TimeOfDay & "   /  ZCal_DLL-Version: " & VERSI)
            SW.WriteLine("Measurement-Plan: " & MeasurementPlan.PPName)
            SW.WriteLine("Measurement-PlanPath: " & Inspection_FilePath)
            SW.WriteLine("Geoactuals:")
            ' The header lists the file names in the geoactuals subfolder when that folder exists.
            If My.Computer.FileSystem.DirectoryExists(Inspection_FilePath & "\geoactuals") Then
                Dim files() As String = Directory.GetFiles(Inspection_FilePath & "\geoactuals", "*.*")
                For Each file In files
                    SW.WriteLine("     " & Path.GetFileName(file))
                Next
            End If

            SW.WriteLine("=========================================================================================================================")
            SW.WriteLine("")
            SW.WriteLine("                   " & LangString(112))
            SW.WriteLine("")

            SW.Close()

            ' reset Logausgabe-Katalog
            LogCounter = 0

            ' Open the Counterfile to write the start-value "0" to.
            Dim LogWriter2 As FileStream = Nothing
            ' The counter file is recreated with the value 0. It uses the system default encoding,
            ' while the log uses FileEncoding.
            LogWriter2 = New IO.FileStream(Inspection_FilePath & "\Export.erc", FileMode.Create)
            Dim SW2 As New StreamWriter(LogWriter2, System.Text.Encoding.Default)
            SW2.WriteLine(LogCounter.ToString.Trim)
            SW2.Close()

        Else
            LogWriter = Nothing
            ' Append mode adds each entry to the end of the existing log.
            LogWriter = New IO.FileStream(Inspection_FilePath & "\Export.log", FileMode.Append)
            SW = New StreamWriter(LogWriter, FileEncoding)

            SW.WriteLine(LogText)
            SW.Close()


            ' increase Logausgabe-Katalog
            LogCounter += 1

            ' Open the Counterfile to write the current "value" to.
            Dim LogWriter2 As FileStream = Nothing
            ' The counter file is overwritten each time, so it holds only the latest count.
            LogWriter2 = New IO.FileStream(Inspection_FilePath & "\Export.erc", FileMode.Create)
            Dim SW2 As New StreamWriter(LogWriter2, System.Text.Encoding.Default)
            SW2.WriteLine(LogCounter.ToString.Trim)
            SW2.Close()

        End If

    End Sub

    ' Setzen des Icon im Ressourcen-Manager
    Private Function SetIcon_(ByVal Insp_1 As Integer, ByVal Insp_2 As Integer) As Integer
        ' Returns 0 when Insp_1 is larger, 1 when the two are equal and 2 when Insp_1 is smaller.
        ' For example, (5, 3) gives 0 and (3, 5) gives 2. The three tests cover every case, so the
        ' starting value of 1 is always replaced.
        SetIcon_ = 1
        If Insp_1 > Insp_2 Then
            SetIcon_ = 0
        End If
        If Insp_1 = Insp_2 Then
            SetIcon_ = 1
        End If
        If Insp_1 < Insp_2 Then
            SetIcon_ = 2
        End If
    End Function

End Class
