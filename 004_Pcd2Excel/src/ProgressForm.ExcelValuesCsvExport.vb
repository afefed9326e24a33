Imports PCDLRN
Imports Microsoft.VisualBasic.Compatibility
Imports VB = Microsoft.VisualBasic

Partial Friend Class ProgressForm
	Inherits System.Windows.Forms.Form
	
    Public Sub WriteExcelGeoTolSummaryValues(ByRef DmisCmd As Command, ByRef curFeat As Short, ByRef LabelMode As Short, ByRef ArrSize As Short, ByRef ArrLabelID As Short(), ByRef ArrFields As ENUM_FIELD_TYPES(), ByRef featureIndex As Short, ByRef content As String, ByRef segmentName As String)
        '-----------------------------------------------------------
        ' PURPOSE: Writes the Geometric Tolerance summary Fields on Excel summary report
        ' INPUT: ArrSize, Labels, Fields and curFeat as variables
        ' OUTPUT: Geometric Tolerance values written on Excel summary report
        '-----------------------------------------------------------

        Dim SummaryAxisStr As String
        Dim ColIncrement As Short
        Dim RowIncrement As Short
        Dim fieldIndex As Short

        SummaryAxisStr = CStr(DmisCmd.GetFieldValueEx(ENUM_FIELD_TYPES.SUMMARY_AXIS, curFeat, content))
        ' When the summary axis is off, nothing is written and the DataRow/DataCol cursor is not
        ' advanced.
        If SummaryAxisStr = "False" Then Exit Sub

        If LayoutMode = LayoutOptions.ToDownAllRight Then
            RowIncrement = 0
            ColIncrement = 1
        Else
            RowIncrement = 1
            ColIncrement = 0
        End If

        '1. Set values on cells
        ExcelSheet.Cells(DataRow, DataCol) = CurrID
        ExcelSheet.Cells(DataRow + RowIncrement * 1, DataCol + ColIncrement * 1) = CurrDescription '+ 1 taking into account label in the row

        For fieldIndex = 0 To ArrSize - 1
            ' A zero entry is an unused slot. Its cell stays blank, but its offset is still
            ' reserved, so the later fields keep their positions.
            If ArrFields(fieldIndex) <> 0 Then
                If ArrFields(fieldIndex) = ENUM_FIELD_TYPES.SEGMENT_TOGGLE Then
                    ExcelSheet.Cells(DataRow + RowIncrement * (fieldIndex + 2), DataCol + ColIncrement * (fieldIndex + 2)) = content ' Specific for Datum Tolerance Frame
                Else
                    ' The field is looked up under segmentName first and falls back to content
                    ' only when the segment does not have it.
                    If DmisCmd.HasFieldEx(ArrFields(fieldIndex), curFeat, segmentName) Then
                        ExcelSheet.Cells(DataRow + RowIncrement * (fieldIndex + 2), DataCol + ColIncrement * (fieldIndex + 2)) = DmisCmd.GetFieldValueEx(ArrFields(fieldIndex), curFeat, segmentName)
                    Else
                        If DmisCmd.HasFieldEx(ArrFields(fieldIndex), curFeat, content) Then
                            ExcelSheet.Cells(DataRow + RowIncrement * (fieldIndex + 2), DataCol + ColIncrement * (fieldIndex + 2)) = DmisCmd.GetFieldValueEx(ArrFields(fieldIndex), curFeat, content)
                        End If
                    End If
                End If
            End If
        Next

        '2. Update next values to print
        DataRow = DataRow + ColIncrement
        DataCol = DataCol + RowIncrement

    End Sub
	
	Public Sub WriteExcelToleranceValues(ByRef DmisCmd As Command, ByRef curFeat As Short, ByRef LabelMode As Short, ByRef ArrSize As Short, ByRef ArrLabelID As Short(), ByRef ArrFields As ENUM_FIELD_TYPES(), ByRef featureIndex As Short, ByRef content As String, ByRef segmentName As String)
        '-----------------------------------------------------------
        ' PURPOSE: Writes on the Returned worksheet all the dimensions from the input command
        ' INPUT: Worksheet, DmisCmd, Index
        ' Output : void
        '-----------------------------------------------------------

        Dim ColIncrement As Short
        Dim RowIncrement As Short
        Dim fieldIndex As Short

        If LayoutMode = LayoutOptions.ToDownAllRight Then
            RowIncrement = 0
            ColIncrement = 1
        Else
            RowIncrement = 1
            ColIncrement = 0
        End If

        '1. Set values on cells
        ExcelSheet.Cells(DataRow, DataCol) = CurrID
        ExcelSheet.Cells(DataRow + RowIncrement * 1, DataCol + ColIncrement * 1) = CurrDescription '+ 1 taking into account label in the row
        '1. Set values on cells
        For fieldIndex = 0 To ArrSize - 1
            If ArrFields(fieldIndex) <> 0 Then
                If ArrFields(fieldIndex) = ENUM_FIELD_TYPES.SEGMENT_TOGGLE Then
                    ExcelSheet.Cells(DataRow + RowIncrement * (fieldIndex + 2), DataCol + ColIncrement * (fieldIndex + 2)) = content ' Specific for Datum Tolerance Frame
                Else
                    If DmisCmd.HasFieldEx(ArrFields(fieldIndex), curFeat, segmentName) Then
                        ExcelSheet.Cells(DataRow + RowIncrement * (fieldIndex + 2), DataCol + ColIncrement * (fieldIndex + 2)) = DmisCmd.GetFieldValueEx(ArrFields(fieldIndex), curFeat, segmentName)
                    Else
                        If DmisCmd.HasFieldEx(ArrFields(fieldIndex), curFeat, content) Then
                            ExcelSheet.Cells(DataRow + RowIncrement * (fieldIndex + 2), DataCol + ColIncrement * (fieldIndex + 2)) = DmisCmd.GetFieldValueEx(ArrFields(fieldIndex), curFeat, content)
                        End If
                    End If
                End If
            End If
        Next fieldIndex

        '2. Update next values to print
        DataRow = DataRow + ColIncrement
        DataCol = DataCol + RowIncrement

    End Sub
	
	Public Sub WriteExcelFCFValues(ByRef DmisCmd As Command, ByRef curFeat As Short, ByRef LabelMode As Short, ByRef ArrSize As Short, ByRef ArrLabelID As Short(), ByRef ArrFields As ENUM_FIELD_TYPES())
        '-----------------------------------------------------------
        ' PURPOSE: Writes on the Returned worksheet all the dimensions from the input command
        ' INPUT: Worksheet, DmisCmd, Index
        ' Output : void
        '-----------------------------------------------------------

        Dim featureIndex As Short
        Dim ColIncrement As Short
        Dim RowIncrement As Short

        If LayoutMode = LayoutOptions.ToDownAllRight Then
            RowIncrement = 0
            ColIncrement = 1
        Else
            RowIncrement = 1
            ColIncrement = 0
        End If

        '1. Set values on cells
        ExcelSheet.Cells(DataRow, DataCol) = CurrID
        ExcelSheet.Cells(DataRow + RowIncrement * 1, DataCol + ColIncrement * 1) = CurrDescription '+ 1 taking into account label in the row
        '1. Set values on cells
        For featureIndex = 0 To ArrSize - 1
            If ArrFields(featureIndex) <> 0 Then
                If DmisCmd.HasField(ArrFields(featureIndex), curFeat) Then
                    ExcelSheet.Cells(DataRow + RowIncrement * (featureIndex + 2), DataCol + ColIncrement * (featureIndex + 2)) = DmisCmd(ArrFields(featureIndex), curFeat)
                End If
            End If
        Next featureIndex

        '2. Update next values to print
        DataRow = DataRow + ColIncrement
        DataCol = DataCol + RowIncrement

    End Sub
	
	Public Sub ManageExcelTraceField(ByRef DmisCmd As Command)
        '-----------------------------------------------------------
        ' PURPOSE: Writes the trace field of the input command on the worksheet
        ' INPUT: DmisCmd
        ' Output : void
        '-----------------------------------------------------------

        Dim ColIncrement As Short
        Dim RowIncrement As Short

        '1. Set Increment values
        If LayoutMode = LayoutOptions.ToDownAllRight Then
            RowIncrement = 0
            ColIncrement = 1
        Else
            RowIncrement = 1
            ColIncrement = 0
        End If

        ' With separators on, one empty line is left before the trace field block.
        If bSeparator = True Then
            DataRow = DataRow + ColIncrement
            DataCol = DataCol + RowIncrement
        End If

        'Add Trace field values
        Dim TRF As TRACEFIELD
        TRF = DmisCmd.TraceFieldCommand

        ' A trace field takes three cells along the field direction: the label, the name and the
        ' value.
        ExcelSheet.Cells(DataRow, DataCol) = MyLoadResString(311) 'Trace Field
        ExcelSheet.Cells(DataRow, DataCol).Font.Bold = True
        ExcelSheet.Cells(DataRow + RowIncrement * 1, DataCol + ColIncrement * 1) = TRF.Name
        ExcelSheet.Cells(DataRow + RowIncrement * 2, DataCol + ColIncrement * 2) = TRF.Value
        MessagesList.Items.Add(MyLoadResString(311) & ":" & TRF.Name & " = " & TRF.Value)
        ' Selecting the last item keeps the newest message scrolled into view.
        MessagesList.SelectedIndex = MessagesList.Items.Count - 1

        '6. Update next values to print
        DataRow = DataRow + ColIncrement
        DataCol = DataCol + RowIncrement

    End Sub
	
    Public Function ExportCSV(ByRef DmisPart As PartProgram) As Short
        '-----------------------------------------------------------
        ' PURPOSE: Writes the file stream on the Returned worksheet CSV file
        ' INPUT: DmisPart
        '-----------------------------------------------------------

        Dim i As Short
        Dim DmisCmd As Command
        Dim tempCount, tempIndex As Object
        Dim tempObj As Object
        Dim objCmds As Object
        Dim comCmds As ExecutedCommands
        Dim HeaderCellsSize As Short
        Dim k As Short
        Dim StartRow, StartCol, EndRow, EndCol As Short
        Dim strLine As String

        Init_Layout()

        'Check if file already exists. If yes, add extension, otherwise use input CSV filename
        CurrID = ""
        CurrDescription = ""

        Dim msgid As Integer
        Dim StrFilename As String

        StrFilename = CSVFullFile
        ' Overwrite mode deletes any existing file first. The other mode never touches it and
        ' writes to a new name from CreateNextFilename.
        If OverwriteMode = OverwriteOptions.Overwrite Then 'Overwrite files
            msgid = 208 'Overwritted
            If File_Exists(StrFilename) <> 0 Then
                Kill(StrFilename)
            End If
        Else
            'Do not overwritte, create new filename and use it
            msgid = 217 'Saved as
            StrFilename = CreateNextFilename(CSVFullFile, "csv")
        End If

        'Find current Date, Calendar and  Time combinations separated by a blank space
        DateTime = VB6.Format(Today, "Short Date") & " " & VB6.Format(VB.TimeOfDay, "Short Time")
        curTime = VB6.Format(VB.TimeOfDay, "Short Time")
        curDate = VB6.Format(Today, "Short Date")

        OutputFileNameText.Text = StrFilename
        MessagesList.Items.Add(MyLoadResString(msgid) & StrFilename)
        MessagesList.SelectedIndex = MessagesList.Items.Count - 1

        'Set objCmds to be executed commands by default
        If ExportOrExecutionMode = ExportExecutionOptions.Export Then
            objCmds = DmisPart.Commands
        Else
            comCmds = DmisPart.ExecutedCommands
            ' Execution mode needs at least one executed command. Otherwise nothing is sized or
            ' written.
            If comCmds.Count = 0 Then GoTo ErrorExec 'There are no executed commands
            objCmds = DmisPart.ExecutedCommands
        End If

        '1. Compute size for the CSV array
        HeaderCellsSize = ComputeCSVCellsSize()
        ' ComputeCSVCellsSize stops early on cancel without allocating CSVCells, so the export
        ' must stop here before writing into the array.
        If bProgressCancelFlag = True Then GoTo ExportError

        '2. Write non-redundant info that is not related to features 
        tempObj = WriteCSVInitialHeader(DmisPart)

        'Set the progressbar parameters
        ExportProgressBar.Minimum = 0
        ExportProgressBar.Maximum = HeaderCellsSize
        ExportProgressBar.Value = ExportProgressBar.Minimum

        'Write and manage goemetric elements
        If bFieldsLabel = True And FieldsLabelMode = QuestionOptions.YES Then
            If bIgnoreFCFs = True Then 'used only to get FCFS dim fields widths
                WriteCSVDimensionHeader(Nothing, True, 2, 0)
            Else
                WriteCSVDimensionHeader(Nothing, True, 12, 0)
            End If

        End If

        StatusText.Text = MyLoadResString(223)
        For i = 0 To TotalCnt - 1
            ' DoEvents lets the Cancel button set bProgressCancelFlag, which is checked on the
            ' next pass.
            System.Windows.Forms.Application.DoEvents()

            'Check for Cancel condition
            If bProgressCancelFlag = True Then GoTo ExportError

            ManageStatCommand(i)

            'Check if the current Command is a geometric dimension and if it should be written
            If IsHandledDimension(i) = True And bSkipDimension = False Then

                'For non depending position command write the command
                If LocalCmds(i).Count = 1 Then
                    tempObj = WriteCSVDimension(LocalCmds(i).cmd, 0)
                    ExportProgressBar.Value = ExportProgressBar.Value + 1
                Else
                    'For depending position commands check the Export option either LAI format, or using input value to multiply
                    If ExportOrExecutionMode = ExportExecutionOptions.Export Then
                        tempCount = LocalCmds(i).Count
                        Select Case LocalCmds(i).Type
                            Case OBTYPE.READ_TEMPERATURE, OBTYPE.DIMENSION_START_LOCATION, OBTYPE.DIMENSION_TRUE_START_POSITION 'If a start position, write cmd with end cmd
                                tempIndex = i

                                For k = 1 To tempCount
                                    'Point to the correct end command index
                                    i = tempIndex
                                    Do Until LocalCmds(i).Type = OBTYPE.DIMENSION_TRUE_END_POSITION Or LocalCmds(i).Type = OBTYPE.DIMENSION_END_LOCATION Or LocalCmds(i).Type = OBTYPE.END_READ_TEMPERATURE

                                        DmisCmd = LocalCmds(i).cmd.Item(k)
                                        tempObj = WriteCSVDimension(DmisCmd, k)
                                        ExportProgressBar.Value = ExportProgressBar.Value + 1
                                        ' Cleared only on the last pass, because passes 1 to
                                        ' tempCount-1 still read Item(k) from these same commands.
                                        If k = tempCount Then LocalCmds(i).cmd = Nothing 'Clear the command
                                        i = i + 1
                                        System.Windows.Forms.Application.DoEvents()
                                    Loop
                                Next
                            ' Repeated commands without start/end semantics write each item in
                            ' turn, and i is not moved.
                            Case Else 'Otherwise just write them, but go over the index values
                                For k = 1 To tempCount
                                    DmisCmd = LocalCmds(i).cmd.Item(k)
                                    tempObj = WriteCSVDimension(DmisCmd, k)
                                    ExportProgressBar.Value = ExportProgressBar.Value + 1
                                    System.Windows.Forms.Application.DoEvents()
                                Next
                        End Select

                    Else 'EXECUTION
                        'Use ItemIndex
                        tempObj = WriteCSVDimension(LocalCmds(i).cmd, LocalCmds(i).cmd.ItemIndex)
                        ExportProgressBar.Value = ExportProgressBar.Value + 1
                    End If
                End If
                ' When a start/end group was handled, i points at the end command here. So this
                ' clears the end command, which is never written itself.
                LocalCmds(i).cmd = Nothing

            Else
                'Check if the current Command is a trace field
                If LocalCmds(i).IsTraceField = True And bSkipDimension = False And bIgnoreTraceField = False Then
                    ' objCmds is indexed from 1 while LocalCmds is indexed from 0, hence i + 1.
                    DmisCmd = objCmds.Item(i + 1)
                    ManageCSVTraceField(DmisCmd)
                    DmisCmd = Nothing 'Clear the pointer variable to be reused
                End If

                ExportProgressBar.Value = ExportProgressBar.Value + 1
            End If
        Next

        'Start writing the output on a file, so select the total number of lines to cycle it on the file
        StartRow = 0
        StartCol = 0
        StatusText.Text = MyLoadResString(224)

        ' The width of the file is taken from MaxArrSize plus the data start offset on the fixed
        ' axis. Its length is the final cursor position on the growing axis.
        If LayoutMode = LayoutOptions.ToDownAllRight Then
            EndRow = DataRow
            EndCol = MaxArrSize + StartDataCol
        Else
            EndRow = MaxArrSize + StartDataRow
            EndCol = DataCol
        End If

        On Error GoTo NoFileErrHandler
        ' File number 1 is fixed. Output mode creates the file or truncates an existing one.
        FileOpen(1, StrFilename, OpenMode.Output)
        On Error GoTo 0

        'Update progressbar
        ExportProgressBar.Minimum = 0
        ExportProgressBar.Maximum = EndRow
        ExportProgressBar.Value = ExportProgressBar.Minimum

        'Start writing file using EndRow and EndCol
        On Error GoTo ExportErrorHandler
        ' Rows and columns are emitted from index 1, so index 0 of CSVCells never reaches the
        ' file.
        For StartRow = 1 To EndRow
            strLine = ""
            ExportProgressBar.Value = ExportProgressBar.Value + 1
            ExportProgressBar.Refresh()

            For StartCol = 1 To EndCol
                strLine = strLine & CSVCells(StartRow, StartCol)
                ' The separator goes only between values, with none trailing. Unset cells
                ' concatenate as empty strings, so blank columns are kept.
                If StartCol < EndCol Then strLine = strLine & strSeparator 'Add the separator between values
            Next
            PrintLine(1, strLine)
        Next
        FileClose(1)
        On Error GoTo 0

        MessagesList.Items.Add(MyLoadResString(221) & ": " & StrFilename) 'Export OK
        MessagesList.SelectedIndex = MessagesList.Items.Count - 1

        GoTo Exit_Renamed

ErrorExec: 
        'No commands were executed
        MessagesList.Items.Add(MyLoadResString(226)) 'Not commands were executed
        MessagesList.SelectedIndex = MessagesList.Items.Count - 1
        GoTo Exit_Renamed

ExportErrorHandler: 
        'Error while writting the file
        MessagesList.Items.Add(MyLoadResString(220) & ": " & StrFilename) 'Error exporting to CSV
        MessagesList.SelectedIndex = MessagesList.Items.Count - 1
        GoTo Exit_Renamed

NoFileErrHandler: 
        'Error while opening the file
        MessagesList.Items.Add(MyLoadResString(219) & ": " & StrFilename) 'Error saving file
        MessagesList.SelectedIndex = MessagesList.Items.Count - 1
        GoTo Exit_Renamed

ExportError: 
        MessagesList.Items.Add(MyLoadResString(218) & ": " & StrFilename) 'Export Canceled
        MessagesList.SelectedIndex = MessagesList.Items.Count - 1

Exit_Renamed: 
        CancelCloseCommand.Text = MyLoadResString(140)
        ' After a normal finish the form stays open, pumping messages until bFinishFlag is
        ' cleared. A cancelled run, or a batch run, returns at once.
        bFinishFlag = Not bProgressCancelFlag
        StatusText.Text = MyLoadResString(225) 'Export Complete. Click Close to proceed.
        Do While bFinishFlag = True And bBatchExecution = False
            System.Windows.Forms.Application.DoEvents()
        Loop
        On Error GoTo 0
        Exit Function

    End Function
	
	Public Function ComputeCSVCellsSize() As Short
        '----------------------------------------------------
        'PURPOSE: Compute the array size of the CSV Cells
        'Version 1.4 (unique value fields and/or cmds. Arrays not working)
        '----------------------------------------------------

        Const ctMinimumHeaderCoordinates As Short = 10 '(FCFs should shift header maximum values ten positions)
        Dim j, k, tempCmdCount, Cmds_Array_Size, offset As Short
        Dim StartRow, StartCol, ColIncrement As Short
        Dim TotalFieldsWidth, LabelWidth, TotalDimNum As Short
        Dim tempObj As Object

        StartRow = StartDataRow
        StartCol = StartDataCol
        TotalFieldsWidth = 0
        ColIncrement = 0
        LabelWidth = 0

        'Compute the relative distances considering units, labels and fields widths

        'Compute Separator and Labels widths to the maximum value
        If bSeparator = True Then
            ' Here ColIncrement is the width of a separator line (0 or 1), not a layout direction.
            ColIncrement = 1
        End If

        If bFieldsLabel = True Then
            If FieldsLabelMode = QuestionOptions.YES Then
                ' With the label mode YES, the labels take one shared column in total. In the
                ' other mode each dimension gets its own label line, counted in LabelWidth.
                TotalFieldsWidth = TotalFieldsWidth + 1 'ParamWidth "Symbol " - column
            Else
                LabelWidth = LabelWidth + 1 '+1  "Label Description" - row
            End If
        End If

        If bUnits = True Then
            LabelWidth = LabelWidth + 1 '+1 - row "Units"
        End If

        'Set the progressbar parameters
        StatusText.Text = MyLoadResString(222)
        ExportProgressBar.Minimum = 0
        ExportProgressBar.Maximum = TotalCnt
        ExportProgressBar.Value = ExportProgressBar.Minimum

        For j = 0 To TotalCnt - 1

            'Check for Cancel condition
            If bProgressCancelFlag = True Then GoTo ExitCompute
            ExportProgressBar.Value = ExportProgressBar.Value + 1
            ExportProgressBar.Refresh()

            'Manage imported lines
            If IsHandledDimension(j) Then
                If LocalCmds(j).Count > 1 And ExportOrExecutionMode = ExportExecutionOptions.Export Then
                    tempCmdCount = LocalCmds(j).Count
                    Cmds_Array_Size = Cmds_Array_Size + LocalCmds(j).Count
                Else
                    tempCmdCount = 1
                    Cmds_Array_Size = Cmds_Array_Size + 1
                End If

                Select Case LocalCmds(j).Type

                    Case OBTYPE.DIMENSION_PERPENDICULARITY 'Label,Deviation,Unit,Distance and Tolerance Zone
                        ' Each perpendicularity item takes 3 fields plus separator and labels. For
                        ' example, with a separator, units and per-dimension labels, that is (3 +
                        ' 1 + 2) * tempCmdCount.
                        TotalFieldsWidth = TotalFieldsWidth + (3 + ColIncrement + LabelWidth) * tempCmdCount

                    Case OBTYPE.DIMENSION_PARALLELISM
                        TotalFieldsWidth = TotalFieldsWidth + (3 + ColIncrement + LabelWidth) * tempCmdCount
                    Case OBTYPE.READ_TEMPERATURE, OBTYPE.DIMENSION_START_LOCATION, OBTYPE.DIMENSION_TRUE_START_POSITION
                        ' Start commands reserve only their separator and label space. Their end
                        ' commands below add nothing.
                        TotalFieldsWidth = TotalFieldsWidth + (ColIncrement + LabelWidth) * tempCmdCount
                    Case OBTYPE.DIMENSION_TRUE_END_POSITION, OBTYPE.DIMENSION_END_LOCATION, OBTYPE.END_READ_TEMPERATURE
                        TotalFieldsWidth = TotalFieldsWidth
                    Case OBTYPE.FEATURE_CONTROL_FRAME
                        ' Nine FCF tables are checked, so ArrFCFDataType and ArrFCFCountDataType
                        ' need at least indexes 0 to 8. Only tables flagged 1 add width.
                        For k = 0 To 8 'Labels are rows, data fields are columns
                            If LocalCmds(j).cmd(ENUM_FIELD_TYPES.RPT_DIMENSION_TABLES, ArrFCFDataType(k)) = 1 Then
                                tempObj = GetFcfFieldCount(LocalCmds(j).cmd, ArrFCFCountDataType(k))
                                TotalFieldsWidth = TotalFieldsWidth + (tempObj + ColIncrement + LabelWidth) * tempCmdCount 'Add fields count for each FCF + Separator + Label 

                            End If
                        Next
                    Case OBTYPE.ASME_TOLERANCE_COMMAND, OBTYPE.ISO_TOLERANCE_COMMAND
                        For k = 0 To 8
                            ' The segment field counts are added once per REF_ID entry plus one.
                            For offset = 1 To LocalCmds(j).cmd.GetDataTypeCount(ENUM_FIELD_TYPES.REF_ID) + 1
                                tempObj = LocalCmds(j).cmd.GetDataTypeCount(Tolerance_Segment_Fields(k))
                                TotalFieldsWidth = TotalFieldsWidth + (tempObj + ColIncrement + LabelWidth) * tempCmdCount 'Add fields count for each FCF + Separator + Label
                            Next
                        Next
                    Case Else
                        ' Any other dimension takes one value field plus separator and label. For
                        ' example, with no separator, units on and labels off, that is (1 + 0 + 1)
                        ' * 1 = 2.
                        TotalFieldsWidth = TotalFieldsWidth + (1 + ColIncrement + LabelWidth) * tempCmdCount 'Add fields count  + Separator + Label
                End Select
                System.Windows.Forms.Application.DoEvents()
            Else 'It is not a dimension, so check if it is a trace field to write it
                ' A trace field needs one field plus its separator, with no label or units space.
                If LocalCmds(j).IsTraceField = True And bIgnoreStat = False And bIgnoreTraceField = False Then 'Stat cmd
                    TotalFieldsWidth = TotalFieldsWidth + 1 + ColIncrement
                End If
                ' Non-dimension commands still add one step, matching the single progress
                ' increment ExportCSV makes for each of them.
                Cmds_Array_Size = Cmds_Array_Size + 1
            End If
        Next j
        'Reallocate Header Array Size
        If bIgnoreFCFs = True Then 'used only to get FCFS dim fields widths
            TotalDimNum = 9
        Else
            TotalDimNum = 19
        End If

        If LayoutMode = LayoutOptions.ToDownAllRight Then
            StartRow = StartRow + TotalFieldsWidth 'TotalFieldsWidth
            StartCol = StartCol + TotalDimNum + 3
        Else 'Sideways
            StartRow = StartRow + TotalDimNum + 3
            StartCol = StartCol + TotalFieldsWidth
        End If

        ' ReDim without Preserve clears the array, and ctMinimumHeaderCoordinates adds a margin on
        ' both axes.
        ReDim CSVCells(StartRow + ctMinimumHeaderCoordinates, StartCol + ctMinimumHeaderCoordinates)
ExitCompute:
        StatusText.Text = "" 'Stop wait message
        Return Cmds_Array_Size
    End Function
	
	Public Function WriteCSVInitialHeader(ByRef DmisPart As PartProgram) As Boolean
        '-------------------------------------------------
        ' PURPOSE: Writes initial flags info on the Returned worksheet
        ' INPUT: DmisPart
        ' OUTPUT: void
        '-------------------------------------------------

        If bPartProgName = True Then
            ' Each enabled header item takes one label/value row and advances HeaderRow. Date and
            ' time take two rows.
            CSVCells(HeaderRow, HeaderCol) = ConvertToCSV((MyLoadResString(111) & ":"))
            ' The short name is used when bShortName is set. Otherwise the full name, with its
            ' extension, is written.
            If bShortName = True Then
                CSVCells(HeaderRow, HeaderCol + 1) = ConvertToCSV(PartProgName) 'Short name (without extension)
                MessagesList.Items.Add(MyLoadResString(111) & ":" & PartProgName)
            Else
                CSVCells(HeaderRow, HeaderCol + 1) = ConvertToCSV(FullPartProgName) 'Full name (with extension)
                MessagesList.Items.Add(MyLoadResString(111) & ":" & FullPartProgName)
            End If
            MessagesList.SelectedIndex = MessagesList.Items.Count - 1
            HeaderRow = HeaderRow + 1
        End If

        If bPartName = True Then
            CSVCells(HeaderRow, HeaderCol) = ConvertToCSV(MyLoadResString(114) & ":")
            CSVCells(HeaderRow, HeaderCol + 1) = ConvertToCSV(DmisPart.PartName)
            MessagesList.Items.Add(MyLoadResString(114) & ":" & DmisPart.PartName)
            MessagesList.SelectedIndex = MessagesList.Items.Count - 1
            HeaderRow = HeaderRow + 1
        End If

        If bRevisionNumber = True Then
            CSVCells(HeaderRow, HeaderCol) = ConvertToCSV(MyLoadResString(115) & ":")
            CSVCells(HeaderRow, HeaderCol + 1) = ConvertToCSV(DmisPart.RevisionNumber)
            MessagesList.Items.Add(MyLoadResString(115) & ":" & DmisPart.RevisionNumber)
            MessagesList.SelectedIndex = MessagesList.Items.Count - 1
            HeaderRow = HeaderRow + 1
        End If

        If bSerialNumber = True Then
            CSVCells(HeaderRow, HeaderCol) = ConvertToCSV(MyLoadResString(116) & ":")
            CSVCells(HeaderRow, HeaderCol + 1) = ConvertToCSV(DmisPart.SerialNumber)
            MessagesList.Items.Add(MyLoadResString(116) & ":" & DmisPart.SerialNumber)
            MessagesList.SelectedIndex = MessagesList.Items.Count - 1
            HeaderRow = HeaderRow + 1
        End If

        If bStatisticCount = True Then
            CSVCells(HeaderRow, HeaderCol) = ConvertToCSV(MyLoadResString(117) & ":")
            CSVCells(HeaderRow, HeaderCol + 1) = ConvertToCSV(CStr(DmisPart.StatsCount))
            MessagesList.Items.Add(MyLoadResString(117) & ":" & Str(DmisPart.StatsCount))
            MessagesList.SelectedIndex = MessagesList.Items.Count - 1
            HeaderRow = HeaderRow + 1
        End If

        If bDateTime = True Then
            CSVCells(HeaderRow, HeaderCol) = ConvertToCSV(MyLoadResString(214) & ":") 'Date
            CSVCells(HeaderRow, HeaderCol + 1) = ConvertToCSV(curDate)
            HeaderRow = HeaderRow + 1
            CSVCells(HeaderRow, HeaderCol) = MyLoadResString(215) & ":" 'Time
            CSVCells(HeaderRow, HeaderCol + 1) = curTime
            HeaderRow = HeaderRow + 1
            MessagesList.Items.Add(MyLoadResString(118) & ":" & DateTime) 'Date and Time
            MessagesList.SelectedIndex = MessagesList.Items.Count - 1
        End If
    End Function
End Class
