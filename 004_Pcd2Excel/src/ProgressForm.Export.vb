' Exports a part program's measurement data to Excel or CSV while a progress form shows how far it
' has got. Export chooses the route. ExportExcel attaches to Excel or starts it, then opens or
' creates the workbook according to OverwriteMode and picks a sheet named after the current date
' and time. It then walks the prepared LocalCmds entries beside the program's commands, writing
' dimensions and trace fields. Shared flags link the steps: ManageStatCommand sets bSkipDimension,
' which the export loop reads for every later command, and bProgressCancelFlag, set while DoEvents
' runs, ends the loop early.
Imports Microsoft.VisualBasic.Compatibility

Partial Friend Class ProgressForm
    Inherits System.Windows.Forms.Form

    Public Function Export(ByRef DmisPart As PCDLRN.PartProgram) As Short
        Dim Ret As Short
        Dim Msg As Object
        CancelCloseCommand.Text = MyLoadResString(130)
        ' When statistics are honoured, bSkipDimension starts True, so dimensions are skipped
        ' until ManageStatCommand meets a statistics command that switches them on. When
        ' statistics are ignored, nothing is skipped.
        bSkipDimension = Not bIgnoreStat

        If Msg Then
            bExcelFlag = False
        End If
        If bExcelFlag Then
            Ret = ExportExcel(DmisPart)
        Else
            Ret = ExportCSV(DmisPart)
        End If

        Export = Ret

    End Function
    ''' <summary>
    ''' Builds "TypeDescription (refs)" from the command's reference ID fields; for example, a 3D
    ''' distance between features A and B gives its type text followed by " (A,B)". Types not listed
    ''' return an empty string.
    ''' </summary>
    Public Function CreateDescriptionString(ByRef DmisCmd As PCDLRN.Command) As String
        Dim cnt As Short
        Dim lcnt As Short
        Dim TmpStr As String

        TmpStr = DmisCmd.TypeDescription & " ("

        Select Case DmisCmd.Type
            Case PCDLRN.OBTYPE.DIMENSION_TRUE_START_POSITION, PCDLRN.OBTYPE.DIMENSION_START_LOCATION, PCDLRN.OBTYPE.DIMENSION_ROUNDNESS, PCDLRN.OBTYPE.DIMENSION_STRAIGHTNESS, PCDLRN.OBTYPE.DIMENSION_PROFILE, PCDLRN.OBTYPE.DIMENSION_PROFILE_LINE
                ' These single-reference types read reference slot 0, while the types below start
                ' at slot 1.
                TmpStr = TmpStr + DmisCmd(PCDLRN.ENUM_FIELD_TYPES.REF_ID, 0) + ")"
            Case PCDLRN.OBTYPE.READ_TEMPERATURE
                TmpStr = TmpStr + DmisCmd(PCDLRN.ENUM_FIELD_TYPES.SUMMARY_TBLHDR, 0) + ")"
            Case PCDLRN.OBTYPE.DIMENSION_FLATNESS, PCDLRN.OBTYPE.DIMENSION_RUNOUT, PCDLRN.OBTYPE.DIMENSION_ANGULARITY
                TmpStr = TmpStr + DmisCmd(PCDLRN.ENUM_FIELD_TYPES.REF_ID, 1) + ")"
            Case PCDLRN.OBTYPE.DIMENSION_COAXIALITY, PCDLRN.OBTYPE.DIMENSION_SYMMETRY, PCDLRN.OBTYPE.DIMENSION_CONCENTRICITY, PCDLRN.OBTYPE.DIMENSION_2D_ANGLE, PCDLRN.OBTYPE.DIMENSION_3D_ANGLE, PCDLRN.OBTYPE.DIMENSION_2D_DISTANCE, PCDLRN.OBTYPE.DIMENSION_3D_DISTANCE, PCDLRN.OBTYPE.DIMENSION_PARALLELISM, PCDLRN.OBTYPE.DIMENSION_PERPENDICULARITY
                TmpStr = TmpStr + DmisCmd(PCDLRN.ENUM_FIELD_TYPES.REF_ID, 1) + "," + DmisCmd(PCDLRN.ENUM_FIELD_TYPES.REF_ID, 2) + ")"
            Case PCDLRN.OBTYPE.FEATURE_CONTROL_FRAME
                ' Joins reference IDs 1 to lcnt with commas. If lcnt is 0, the result ends in an
                ' empty "()".
                lcnt = GetFcfFieldCount(DmisCmd, PCDLRN.ENUM_FIELD_TYPES.REF_ID)
                For cnt = 1 To lcnt
                    If cnt > 1 Then
                        TmpStr = TmpStr & ","
                    End If
                    TmpStr = TmpStr + DmisCmd(PCDLRN.ENUM_FIELD_TYPES.REF_ID, cnt)
                Next cnt
                TmpStr = TmpStr & ")"
            Case PCDLRN.OBTYPE.ASME_TOLERANCE_COMMAND, PCDLRN.OBTYPE.ISO_TOLERANCE_COMMAND
                lcnt = GetFcfFieldCount(DmisCmd, PCDLRN.ENUM_FIELD_TYPES.REF_ID)
                For cnt = 1 To lcnt
                    If cnt > 1 Then
                        TmpStr = TmpStr & ","
                    End If
                    TmpStr = TmpStr + DmisCmd(PCDLRN.ENUM_FIELD_TYPES.REF_ID, cnt)
                Next cnt
                TmpStr = TmpStr & ")"
            Case Else
                ' Unlisted types give an empty string rather than a half-built "Type (" prefix.
                TmpStr = ""
        End Select

        CreateDescriptionString = TmpStr

    End Function

    ''' <summary>
    ''' Acts only on entries flagged IsStatistic, and sets bSkipDimension for the commands that
    ''' follow it in ExportExcel's loop. A statistics mode other than OFF or ON leaves the flag as
    ''' it was. Selecting the last message scrolls the list so the newest line shows.
    ''' </summary>
    Public Sub ManageStatCommand(ByRef cnt As Short)
        If Not LocalCmds(cnt).IsStatistic Then
            Exit Sub
        End If

        If bIgnoreStat Then
            bSkipDimension = False
            Exit Sub
        End If

        Select Case LocalCmds(cnt).StatCmd_StatMode

            Case PCDLRN.ENUM_PCD_STAT_TYPES.PCD_STATS_OFF
                bSkipDimension = True
                MessagesList.Items.Add(MyLoadResString(228))
                MessagesList.SelectedIndex = MessagesList.Items.Count - 1
            Case PCDLRN.ENUM_PCD_STAT_TYPES.PCD_STATS_ON
                bSkipDimension = False
                MessagesList.Items.Add(MyLoadResString(227))
                MessagesList.SelectedIndex = MessagesList.Items.Count - 1
        End Select

    End Sub

    ''' <summary>
    ''' The Function's return value is never assigned, so Export receives the default 0 from this
    ''' route.
    ''' </summary>
    Public Function ExportExcel(ByRef DmisPart As PCDLRN.PartProgram) As Short
        Dim Ret As Object
        Dim DimRet As Object
        Dim Cmds As Object
        Dim i As PCDLRN.Command
        Dim dmCnt As Short
        Dim cnt As Short
        Dim ExcelFileText As String
        Dim ExcelFileExistsMessage As Short
        Dim bDeleteWorkBook As Boolean
        Dim ExCmds As PCDLRN.ExecutedCommands

        ' True once this run has created the workbook; the sheet choice further down depends on
        ' it.
        bDeleteWorkBook = False

        StatusText.Text = MyLoadResString(222) 'Verifying Excel version
        Init_Layout()
        CurrID = ""
        CurrDescription = ""

        ' In mode 0 this is replaced by a fresh numbered filename, and every later open and save
        ' uses ExcelFileText.
        ExcelFileText = ExcelFullFile
        ' Resume Next stays in force until the end of the function, so a failing Excel call later
        ' on does not stop the export; Err is checked only when attaching and when opening.
        On Error Resume Next
        ' GetObject with no path attaches to a running Excel; otherwise a new instance starts.
        ' bExcelAlreadyOpen later decides whether to Quit.
        ExcelApp = GetObject(, "Excel.Application")
        If Err.Number <> 0 Then
            Err.Clear()

            ExcelApp = CreateObject("Excel.Application")
            bExcelAlreadyOpen = False
        Else
            bExcelAlreadyOpen = True
        End If

        If ExcelApp Is Nothing Then
            ' After this message, End terminates the whole program rather than returning.
            MsgBox(MyLoadResString(158) & vbCrLf & MyLoadResString(159), MsgBoxStyle.Exclamation, "PCD2Excel")
            End
        Else
            ' Mode 1 deletes the file, so the Open below fails and a new workbook is built. Mode 0
            ' writes to a new filename. Any other value keeps the file and adds a sheet to it.
            Select Case OverwriteMode
                Case 1 'Overwrite
                    Kill(ExcelFullFile)
                Case 0 'Create new sheet
                    ExcelFileText = CreateNextFilename(ExcelFullFile, "xls")
                Case Else 'Append to top of existing file (do nothing)
            End Select
        End If
        ' DateTime becomes the worksheet name.
        DateTime = VB6.Format(Today, "Short Date") & " " & VB6.Format(TimeOfDay, "Short Time")
        curTime = VB6.Format(TimeOfDay, "Short Time")
        curDate = VB6.Format(Today, "Short Date")
        OutputFileNameText.Text = ExcelFileText
        If OverwriteMode = 1 Then
            ExcelFileExistsMessage = 208
        ElseIf OverwriteMode = 0 Then
            ExcelFileExistsMessage = 209
        Else
            ExcelFileExistsMessage = 210
        End If
        Err.Clear()
        ExcelWorkbooks = ExcelApp.Workbooks
        ' A failed Open, usually because the file is missing, creates and saves a new workbook
        ' trimmed to one sheet, so sheet 1 is the target.
        ExcelWorkbook = ExcelWorkbooks.Open(ExcelFileText)
        If Err.Number <> 0 Then
            Err.Clear()

            'No excel file was found
            ExcelWorkbook = ExcelWorkbooks.Add
            bDeleteWorkBook = True
            ExcelWorkbook.SaveAs(ExcelFileText)
            'If default Workbook includes more than one worksheet, delete them
            Do While ExcelApp.Worksheets.Count > 1
                ExcelApp.Worksheets(ExcelApp.Worksheets.Count).Delete()
            Loop
            ExcelWorkbook.Save()

        End If

        ' Second guard: if no workbook is open after the step above, one is created the same way.
        If ExcelWorkbooks.Count = 0 Then
            'No dialog open
            ExcelWorkbook = ExcelWorkbooks.Add
            bDeleteWorkBook = True
            ExcelWorkbook.SaveAs(ExcelFileText)
            'If default Workbook includes more than one worksheet, delete them
            Do While ExcelApp.Worksheets.Count > 1
                ExcelApp.Worksheets(ExcelApp.Worksheets.Count).Delete()
            Loop
            ExcelWorkbook.Save()
        End If

        MessagesList.Items.Add(MyLoadResString(ExcelFileExistsMessage) & ExcelFileText)
        MessagesList.SelectedIndex = MessagesList.Items.Count - 1


        ' Only in append mode with an existing workbook is a sheet added after the last one; a
        ' freshly created workbook reuses its single sheet.
        If OverwriteMode = 2 And Not bDeleteWorkBook Then
            ExcelSheet = ExcelApp.Worksheets.Add(, ExcelApp.Worksheets(ExcelApp.Worksheets.Count))
        Else
            ExcelSheet = ExcelApp.Worksheets(1)
        End If
        ExcelSheet.Name = DateTime
        ' Blocks user input in Excel during the export. This is restored at ExportStopped and NoLinesExecutedFound.
        ExcelApp.Interactive = False
        ExcelApp.Visible = bShowExcelFlag
        ' Turning calculation off and interaction off avoids recalculation and user edits while
        ' cells are written.
        ExcelSheet.EnableCalculation = False

        'Write the header information
        Ret = WriteExcelInitialHeader(DmisPart)

        ' Mode 0 exports every program command; otherwise only executed ones, and an empty
        ' execution list jumps to NoLinesExecutedFound.
        If ExportOrExecutionMode = 0 Then '0 = Commands only, 1 = commands and drill macro
            Cmds = DmisPart.Commands
        Else
            ExCmds = DmisPart.ExecutedCommands
            If ExCmds.Count = 0 Then
                GoTo NoLinesExecutedFound
            Else
                Cmds = DmisPart.ExecutedCommands
                cnt = Cmds.Count
            End If
        End If

        ' First pass: the bar is ticked once per LocalCmds entry while maxCount is summed. In mode
        ' 0 a handled dimension with several instances adds its Count, and any other entry adds 1.
        ' Entries with counts 1, 3 and one trace field give 1+3+1=5.
        ExportProgressBar.Minimum = 0
        ExportProgressBar.Maximum = Cmds.Count
        ExportProgressBar.Value = ExportProgressBar.Minimum
        Dim maxCount As Short
        maxCount = 0
        Dim loopCnt As Short
        loopCnt = 0
        For dmCnt = 0 To UBound(LocalCmds) - 1
            System.Windows.Forms.Application.DoEvents()
            If bProgressCancelFlag Then
                GoTo ExportStopped
            End If
            ExportProgressBar.Value = ExportProgressBar.Value + 1
            If IsHandledDimension(dmCnt) And LocalCmds(dmCnt).Count > 1 And ExportOrExecutionMode = 0 Then
                maxCount = maxCount + LocalCmds(dmCnt).Count
            Else
                maxCount = maxCount + 1
            End If
            loopCnt = loopCnt + 1
        Next
        System.Windows.Forms.Application.DoEvents()
        ExportProgressBar.Minimum = 0
        ExportProgressBar.Maximum = maxCount
        ExportProgressBar.Value = ExportProgressBar.Minimum

        ' Writes the blank rows and column layout for field labels before any dimension. The third
        ' argument is 2 when FCFs are ignored and 12 otherwise.
        If bFieldsLabel Then
            If FieldsLabelMode = 0 Then
                If bIgnoreFCFs Then
                    WriteExcelDimensionHeader(Nothing, True, 2, 0) 'write the initial blank rows and column dimensions for each of the data fields
                Else
                    WriteExcelDimensionHeader(Nothing, True, 12, 0) 'write the initial blank rows and column dimensions for each of the data fields
                End If
            End If
        End If

        StatusText.Text = MyLoadResString(223) 'Exporting command data to Excel

        'loop through the rest of the commands
        For cnt = 0 To TotalCnt - 1
            ' cnt indexes both Cmds and LocalCmds, so the two must stay aligned. DoEvents keeps
            ' the form responsive and lets Cancel set bProgressCancelFlag.
            System.Windows.Forms.Application.DoEvents()
            i = Cmds.Item(cnt)

            If bProgressCancelFlag Then
                GoTo ExportStopped
            End If

            'Manage stat commands
            ManageStatCommand(cnt)

            'the dimension handling code
            If IsHandledDimension(cnt) And bSkipDimension = False Then
                ' A single instance is written with instance number 0.
                If LocalCmds(cnt).Count = 1 Then
                    Ret = WriteExcelDimension(LocalCmds(cnt).cmd, 0)
                    ExportProgressBar.Value = ExportProgressBar.Value + 1

                Else '>1 Dimensions here
                    ' Mode 0 expands every stored instance. Mode 1 writes only the executed
                    ' command, using its own ItemIndex as the instance number.
                    If ExportOrExecutionMode = 0 Then '0 = Commands only, 1 = commands and drill macro

                        DimRet = LocalCmds(cnt).Count
                        Select Case LocalCmds(cnt).Type

                            ' Start/end blocks: for each instance, cnt is reset to the start
                            ' entry, and each entry up to the end marker is written with that
                            ' instance. Example: start at 10, end marker at 13, DimRet 2: entries
                            ' 10 to 12 are written twice, and cnt is left at 13, so the outer loop
                            ' resumes at 14.
                            Case PCDLRN.OBTYPE.READ_TEMPERATURE, PCDLRN.OBTYPE.DIMENSION_START_LOCATION, PCDLRN.OBTYPE.DIMENSION_TRUE_START_POSITION
                                Dim scnt As Object
                                scnt = cnt
                                For dmCnt = 1 To DimRet
                                    cnt = scnt
                                    Do Until LocalCmds(cnt).Type = PCDLRN.OBTYPE.DIMENSION_TRUE_END_POSITION Or LocalCmds(cnt).Type = PCDLRN.OBTYPE.DIMENSION_END_LOCATION Or LocalCmds(cnt).Type = PCDLRN.OBTYPE.END_READ_TEMPERATURE
                                        i = LocalCmds(cnt).cmd(dmCnt)
                                        Ret = WriteExcelDimension(i, dmCnt)
                                        ExportProgressBar.Value = ExportProgressBar.Value + 1
                                        If dmCnt = DimRet Then
                                            ' The last instance clears each entry's cmd, because
                                            ' no later pass reads it.
                                            LocalCmds(cnt).cmd = Nothing
                                        End If
                                        cnt = cnt + 1
                                        System.Windows.Forms.Application.DoEvents()
                                    Loop
                                    ExportProgressBar.Value = ExportProgressBar.Value + 1
                                Next dmCnt
                            Case Else

                                For dmCnt = 1 To DimRet

                                    i = LocalCmds(cnt).cmd(dmCnt)
                                    Ret = WriteExcelDimension(i, dmCnt)
                                    ExportProgressBar.Value = ExportProgressBar.Value + 1

                                    System.Windows.Forms.Application.DoEvents()

                                Next dmCnt

                        End Select
                    Else

                        'Export only executed commands
                        Ret = WriteExcelDimension(LocalCmds(cnt).cmd, LocalCmds(cnt).cmd.ItemIndex)
                        ExportProgressBar.Value = ExportProgressBar.Value + 1

                    End If
                End If
                ' Releases the command reference once written; after a block this clears the end
                ' marker entry.
                LocalCmds(cnt).cmd = Nothing

            Else

                'the general trace field handling code
                If LocalCmds(cnt).IsTraceField And bSkipDimension = False And bIgnoreTraceField = False Then
                    ' The trace value comes from the next command in Cmds, not from this entry.
                    ' The bar advances for every non-dimension entry, written or not.
                    i = Cmds.Item(cnt + 1)
                    ManageExcelTraceField(i)
                    i = Nothing
                End If
                ExportProgressBar.Value = ExportProgressBar.Value + 1

            End If

        Next cnt

        ' Restores the normal cursor if a wait cursor is still showing.
        If System.Windows.Forms.Cursor.Current.Equals(System.Windows.Forms.Cursors.WaitCursor) Then
            System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
        End If
        System.Windows.Forms.Application.DoEvents()
' Reached on completion and on cancel; bFinishFlag is True only when the export was not cancelled.
ExportStopped:
        CancelCloseCommand.Text = MyLoadResString(140)  'Change the cancel button to a close button

        StatusText.Text = MyLoadResString(225) 'Export completed
        bFinishFlag = Not bProgressCancelFlag
        ExcelApp.Interactive = True
        ' Outside batch runs, this waits, pumping events, until bFinishFlag becomes False. Excel
        ' is made interactive again before the wait.
        Do While bFinishFlag And Not bBatchExecution
            System.Windows.Forms.Application.DoEvents()
        Loop

        GoTo CloseExcel

' Falls through into CloseExcel after logging that nothing was executed.
NoLinesExecutedFound:
        ExcelApp.Interactive = True
        MessagesList.Items.Add(MyLoadResString(226))
        MessagesList.SelectedIndex = MessagesList.Items.Count - 1

CloseExcel:
        ' Every route saves and closes the workbook, but Excel is quit only if this run started
        ' it.
        ExcelWorkbook.Save()
        ExcelWorkbook.Close()
        ExcelWorkbook = Nothing
        If Not bExcelAlreadyOpen Then
            ExcelApp.Quit()
        End If
        ExcelApp = Nothing


        ' Ends the Resume Next error handling that began when attaching to Excel.
        On Error GoTo 0

    End Function

End Class
