' Writes the class's inspection-item lists into a numbered text control file, and copies
' probing-point and actuals files into per-plan folders under UserDataPath\TEMP. Both methods read
' shared class state: UserDataPath, string flags compared against "true" in any letter case, and
' MeasurementPlan.PPName, which names the target subfolders. Neither method rethrows. Any
' exception is counted in FatalErrors and written through Logfile, so a caller must check that
' counter to notice a failure.
Imports System.IO
Imports System.Threading
Imports System.Security.Principal
Imports System.Runtime.InteropServices
Imports System.Runtime.CompilerServices


Partial Public Class Calibrator


    ''' <summary>
    ''' Writes nothing unless ControlFileWrite is "true". Each list is written in a fixed order, one
    ''' line per item. Cancellation ends the current loop, and every later loop also exits on its
    ''' first check. The file is still closed normally, so it keeps the lines written before the
    ''' cancellation.
    ''' </summary>
    Private Sub SchreibeKontrollDatei(ByVal ct As CancellationToken)
        Dim file As System.IO.StreamWriter = Nothing
        Try
            ' LCase makes "True" and "TRUE" match as well. Any other value, including an empty
            ' string, skips the whole method.
            If LCase(ControlFileWrite) = "true" Then
                Dim cnt As Integer = 0
                Dim sp_String As String = ""

                If My.Computer.FileSystem.DirectoryExists(UserDataPath & "\Control") = False Then
                    My.Computer.FileSystem.CreateDirectory(UserDataPath & "\Control")
                End If

                ' The path-only StreamWriter constructor overwrites an existing Inspection.txt, so
                ' each run replaces the previous dump.
                file = New System.IO.StreamWriter(UserDataPath & "\Control\Inspection.txt")
                For i = 0 To Insp_Start.Count - 1
                    If ct.IsCancellationRequested = True Then
                        Exit For
                    End If
                    ' cnt keeps counting across all lists, while i restarts at zero for each list.
                    ' For example, if Insp_Start has 3 items, the first Insp_Geometry line begins
                    ' "000004 : 000000".
                    cnt = cnt + 1
                    ' PadRight on an empty string yields Ebene dots, for example Ebene 2 gives
                    ' "..". A negative Ebene throws ArgumentOutOfRangeException, which lands in
                    ' the Catch below.
                    sp_String = "".PadRight(Insp_Start.Item(i).Ebene, "."c)
                    ' Format "000000" zero-pads to six digits and prints more digits past 999999.
                    ' The list labels are padded to one width so the dots and Text line up in a
                    ' column.
                    file.WriteLine(Format(cnt, "000000") & " : " & Format(i, "000000") & ":insp_Start                :" & sp_String & Insp_Start.Item(i).Text)
                Next

                For i = 0 To Insp_Geometry.Count - 1
                    If ct.IsCancellationRequested = True Then
                        Exit For
                    End If
                    cnt = cnt + 1
                    sp_String = "".PadRight(Insp_Geometry.Item(i).Ebene, "."c)
                    file.WriteLine(Format(cnt, "000000") & " : " & Format(i, "000000") & ":insp_Geometry             :" & sp_String & Insp_Geometry.Item(i).Text)
                Next
                For i = 0 To Insp_ControllFeatures.Count - 1
                    If ct.IsCancellationRequested = True Then
                        Exit For
                    End If
                    cnt = cnt + 1
                    sp_String = "".PadRight(Insp_ControllFeatures.Item(i).Ebene, "."c)
                    file.WriteLine(Format(cnt, "000000") & " : " & Format(i, "000000") & ":insp_ControllFeatures     :" & sp_String & Insp_ControllFeatures.Item(i).Text)
                Next

                For i = 0 To Insp_ConstructedGeo.Count - 1
                    If ct.IsCancellationRequested = True Then
                        Exit For
                    End If
                    cnt = cnt + 1
                    sp_String = "".PadRight(Insp_ConstructedGeo.Item(i).Ebene, "."c)
                    file.WriteLine(Format(cnt, "000000") & " : " & Format(i, "000000") & ":insp_ConstructedGeo       :" & sp_String & Insp_ConstructedGeo.Item(i).Text)
                Next
                For i = 0 To Insp_Measurement.Count - 1
                    If ct.IsCancellationRequested = True Then
                        Exit For
                    End If
                    cnt = cnt + 1
                    sp_String = "".PadRight(Insp_Measurement.Item(i).Ebene, "."c)
                    file.WriteLine(Format(cnt, "000000") & " : " & Format(i, "000000") & ":insp_Measurement          :" & sp_String & Insp_Measurement.Item(i).Text)
                Next
                For i = 0 To Insp_MeasElements.Count - 1
                    If ct.IsCancellationRequested = True Then
                        Exit For
                    End If
                    cnt = cnt + 1
                    sp_String = "".PadRight(Insp_MeasElements.Item(i).Ebene, "."c)
                    file.WriteLine(Format(cnt, "000000") & " : " & Format(i, "000000") & ":insp_MeasElements         :" & sp_String & Insp_MeasElements.Item(i).Text)
                Next

                For i = 0 To Insp_baseSystem.Count - 1
                    If ct.IsCancellationRequested = True Then
                        Exit For
                    End If
                    cnt = cnt + 1
                    sp_String = "".PadRight(Insp_baseSystem.Item(i).Ebene, "."c)
                    file.WriteLine(Format(cnt, "000000") & " : " & Format(i, "000000") & ":insp_baseSystem           :" & sp_String & Insp_baseSystem.Item(i).Text)
                Next
                For i = 0 To Insp_userDic.Count - 1
                    If ct.IsCancellationRequested = True Then
                        Exit For
                    End If
                    cnt = cnt + 1
                    sp_String = "".PadRight(Insp_userDic.Item(i).Ebene, "."c)
                    file.WriteLine(Format(cnt, "000000") & " : " & Format(i, "000000") & ":insp_userDic              :" & sp_String & Insp_userDic.Item(i).Text)
                Next

                For i = 0 To Insp_cache.Count - 1
                    If ct.IsCancellationRequested = True Then
                        Exit For
                    End If
                    cnt = cnt + 1
                    sp_String = "".PadRight(Insp_cache.Item(i).Ebene, "."c)
                    file.WriteLine(Format(cnt, "000000") & " : " & Format(i, "000000") & ":insp_cache                :" & sp_String & Insp_cache.Item(i).Text)
                Next

                For i = 0 To Insp_rotaryTableDefinition.Count - 1
                    If ct.IsCancellationRequested = True Then
                        Exit For
                    End If
                    cnt = cnt + 1
                    sp_String = "".PadRight(Insp_rotaryTableDefinition.Item(i).Ebene, "."c)
                    ' This label is the longest one and fills the column width without trailing
                    ' spaces. The other labels are padded to match it.
                    file.WriteLine(Format(cnt, "000000") & " : " & Format(i, "000000") & ":insp_rotaryTableDefinition:" & sp_String & Insp_rotaryTableDefinition.Item(i).Text)
                Next

                For i = 0 To Insp_Strategies.Count - 1
                    If ct.IsCancellationRequested = True Then
                        Exit For
                    End If
                    cnt = cnt + 1
                    sp_String = "".PadRight(Insp_Strategies.Item(i).Ebene, "."c)
                    file.WriteLine(Format(cnt, "000000") & " : " & Format(i, "000000") & ":insp_Strategies           :" & sp_String & Insp_Strategies.Item(i).Text)
                Next


                ' Close and Dispose only run on the success path. The Catch disposes the writer
                ' separately if an exception occurred while it was open.
                file.Close()
                file.Dispose()
                file = Nothing

                Return
            End If
        Catch ex As Exception
            ' Any I/O or formatting exception is counted and logged with its stack trace. The
            ' partly written file is then left on disk.
            FatalErrors += 1
            Logfile("", vbCrLf & "SchreibeKontrollDatei:" & vbCrLf & ex.Message & vbCrLf & ex.StackTrace & vbCrLf)
            If file IsNot Nothing Then
                Try
                    ' A failure while disposing is swallowed so the error already logged above
                    ' stays the reported outcome.
                    file.Dispose()
                Catch
                End Try
            End If
        End Try
    End Sub


    ''' <summary>
    ''' Uses one of two sources. When ActualsPathEqualTestplanPath is "true", the source is
    ''' Inspection_FilePath itself; otherwise it is CalypsoActuals_Path\PPName. From the chosen
    ''' source, the geoactuals files go to TEMP\Antastpunkte\PPName, and a file named "actuals" goes
    ''' to TEMP\Actuals\PPName.
    ''' </summary>
    Private Sub KopiereGeoActuals()
        Try
            If LCase(ActualsPathEqualTestplanPath) = "true" Then
                ' The source must be non-blank and must exist; otherwise nothing is copied in this
                ' branch.
                If Trim(Inspection_FilePath) <> "" And My.Computer.FileSystem.DirectoryExists(Inspection_FilePath) = True Then
                    If My.Computer.FileSystem.DirectoryExists(Inspection_FilePath & "\geoactuals\") = True Then

                        ' In this branch the target folder is either created or emptied of its
                        ' files, so only files from the current source remain. Subfolders are not
                        ' touched.
                        If My.Computer.FileSystem.DirectoryExists(UserDataPath & "\TEMP\Antastpunkte\" & MeasurementPlan.PPName) = False Then
                            My.Computer.FileSystem.CreateDirectory(UserDataPath & "\TEMP\Antastpunkte\" & MeasurementPlan.PPName)
                        Else
                            Dim files() As String = IO.Directory.GetFiles(UserDataPath & "\TEMP\Antastpunkte\" & MeasurementPlan.PPName & "\", "*.*")
                            For Each filena As String In files
                                ' Files are deleted permanently, bypassing the recycle bin. Only
                                ' an error can raise a dialog, and cancelling that dialog is
                                ' ignored.
                                My.Computer.FileSystem.DeleteFile(filena, FileIO.UIOption.OnlyErrorDialogs, FileIO.RecycleOption.DeletePermanently, FileIO.UICancelOption.DoNothing)
                            Next filena
                        End If

                        ' GetFiles is not recursive, so subfolders of geoactuals are not copied.
                        Dim files1() As String = IO.Directory.GetFiles(Inspection_FilePath & "\geoactuals\", "*")
                        For Each s As String In files1
                            Dim s1 As String = System.IO.Path.GetFileName(s)
                            ' Copies under the same file name, and overwrite is True, so existing
                            ' targets are replaced.
                            My.Computer.FileSystem.CopyFile(s, UserDataPath & "\TEMP\Antastpunkte\" & MeasurementPlan.PPName & "\" & s1, True)
                        Next
                    End If

                    ' Checked whether or not a geoactuals folder was found. "actuals" is a single
                    ' file without an extension.
                    If My.Computer.FileSystem.FileExists(Inspection_FilePath & "\actuals") = True Then
                        My.Computer.FileSystem.CopyFile(Inspection_FilePath & "\actuals", UserDataPath & "\TEMP\Actuals\" & MeasurementPlan.PPName & "\actuals", True)
                    End If
                End If
            ElseIf Trim(CalypsoActuals_Path) <> "" Then
                ' This branch runs only when CalypsoActuals_Path is non-blank after trimming. If
                ' it is blank and the flag is not "true", the method copies nothing.
                If My.Computer.FileSystem.DirectoryExists(CalypsoActuals_Path & "\" & MeasurementPlan.PPName & "\geoactuals\") = True Then
                    ' Unlike the first branch, existing files in the target are kept. Only files
                    ' with the same name are overwritten.
                    If My.Computer.FileSystem.DirectoryExists(UserDataPath & "\TEMP\Antastpunkte\" & MeasurementPlan.PPName) = False Then
                        My.Computer.FileSystem.CreateDirectory(UserDataPath & "\TEMP\Antastpunkte\" & MeasurementPlan.PPName)
                    End If
                    Dim files() As String = IO.Directory.GetFiles(CalypsoActuals_Path & "\" & MeasurementPlan.PPName & "\geoactuals\", "*")
                    For Each s As String In files
                        Dim s1 As String = System.IO.Path.GetFileName(s)
                        My.Computer.FileSystem.CopyFile(s, UserDataPath & "\TEMP\Antastpunkte\" & MeasurementPlan.PPName & "\" & s1, True)
                    Next
                End If

                ' The actuals copy depends only on the plan folder and the file existing, not on
                ' whether geoactuals existed.
                If My.Computer.FileSystem.DirectoryExists(CalypsoActuals_Path & "\" & MeasurementPlan.PPName) = True Then
                    If My.Computer.FileSystem.FileExists(CalypsoActuals_Path & "\" & MeasurementPlan.PPName & "\actuals") = True Then
                        My.Computer.FileSystem.CopyFile(CalypsoActuals_Path & "\" & MeasurementPlan.PPName & "\actuals", UserDataPath & "\TEMP\Actuals\" & MeasurementPlan.PPName & "\actuals", True)
                    End If
                End If
            End If
        Catch ex As Exception
            FatalErrors += 1
            ' Unlike SchreibeKontrollDatei, the log entry starts with the localized text from
            ' LangString(123) instead of the method name.
            Logfile("", LangString(123) & vbCrLf & ex.Message & vbCrLf & ex.StackTrace)
        End Try
    End Sub


End Class
