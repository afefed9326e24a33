' Writes measurement data from PCDLRN commands into an Excel worksheet, one record per line: a
' header routine writes field labels and per-command ID and unit lines, and two value routines
' write dimension values and per-feature geometric tolerance values. All three share the cursor
' DataRow/DataCol and the sheet ExcelSheet. Each record starts at the cursor and then moves it one
' line on. LayoutMode decides whether a record runs across columns (0) or down rows (any other
' value). The header routine also sets CurrID and CurrDescription, which the value routines write
' as the first two cells of every record, so calling it first for a command keeps those cells
' current.
Imports Excel = Microsoft.Office.Interop.Excel
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6

Partial Friend Class ProgressForm
    Inherits System.Windows.Forms.Form

#Region "Private Member Variables"
    'General Options

    'Write to Excel variables
#End Region

    ''' <summary>
    ''' Writes either the single shared label line (bIsHeader True) or, for a command, its optional
    ''' units line and its own label line chosen by Mode. Inst adds an instance suffix to the ID.
    ''' </summary>
    Public Sub WriteExcelDimensionHeader(ByRef DmisCmd As PCDLRN.Command, ByRef bIsHeader As Boolean, ByRef Mode As Short, Optional ByRef Inst As Object = 0)
        Dim i As Object
        Dim FirstDim As Short
        Dim SecondDim As Short
        Dim arrLabelID() As Short

        Dim instString As String
        Dim LoopLimit As Short

        ' Inst defaults to 0, meaning no suffix; otherwise Inst 3 gives "[3]", so an ID of D1 is
        ' stored as "D1[3]".
        If Inst = 0 Then
            instString = ""
        Else
            instString = "[" & VB6.Format(Inst, "###0") & "]"
        End If

        ' FirstDim and SecondDim turn one offset into either a column step or a row step. With
        ' LayoutMode 0 and the cursor at row 5, column 1, offset k lands in row 5, column 1+k, and
        ' the next record starts on row 6; with any other LayoutMode it lands in row 5+k, column
        ' 1, and the next record starts in column 2.
        If (LayoutMode = 0) Then
            SecondDim = 0
            FirstDim = 1
        Else
            SecondDim = 1
            FirstDim = 0
        End If

        ' The separator skips one whole line before anything is written, even when the code below
        ' exits without writing.
        If bSeparator = True Then
            DataRow = CShort(DataRow + FirstDim)
            DataCol = CShort(DataCol + SecondDim)
        End If

        If bIsHeader Then
            ' The shared label line is written only when labels are on and FieldsLabelMode is not
            ' 1, since mode 1 gives each command its own labels further down.
            If (bFieldsLabel = False) Or (FieldsLabelMode = 1) Then
                Exit Sub
            End If
            ' Offsets 0 and 1 carry the labels for the ID and description cells that every record
            ' writes first.
            ExcelSheet.Cells(DataRow, DataCol) = MyLoadResString(308)
            ExcelSheet.Cells(DataRow, DataCol).Font.Bold = True
            ExcelSheet.Cells(DataRow + (SecondDim * 1), DataCol + (FirstDim * 1)) = MyLoadResString(309)
            ExcelSheet.Cells(DataRow + (SecondDim * 1), DataCol + (FirstDim * 1)).Font.Bold = True
            ' These 9 or 19 labels start at offset 2 and match the arrays the value routine picks
            ' when bSingleHeader is True, so headers and values line up.
            If bIgnoreFCFs Then
                For i = 0 To 8
                    ExcelSheet.Cells(DataRow + SecondDim * (i + 2), DataCol + FirstDim * (i + 2)) = MyLoadResString(TP_LabelID(i))
                    ExcelSheet.Cells(DataRow + SecondDim * (i + 2), DataCol + FirstDim * (i + 2)).Font.Bold = True
                Next i
            Else
                For i = 0 To 18
                    ExcelSheet.Cells(DataRow + SecondDim * (i + 2), DataCol + FirstDim * (i + 2)) = MyLoadResString(FULL_LabelID(i))
                    ExcelSheet.Cells(DataRow + SecondDim * (i + 2), DataCol + FirstDim * (i + 2)).Font.Bold = True
                Next i
            End If
            DataRow = CShort(DataRow + FirstDim)
            DataCol = CShort(DataCol + SecondDim)
            Exit Sub
        Else
            ' A command with an empty ID keeps the previous CurrID and CurrDescription, so its
            ' values are written under the last named command.
            If DmisCmd.ID <> "" Then
                CurrID = DmisCmd.ID & instString
                CurrDescription = CreateDescriptionString(DmisCmd)
            End If
            ' The units line holds the ID, a label and the command's unit type at offsets 0 to 2
            ' and takes up its own line.
            If bUnits Then
                ExcelSheet.Cells(DataRow, DataCol) = CurrID
                ExcelSheet.Cells(DataRow, DataCol).Font.Bold = True
                ExcelSheet.Cells(DataRow + SecondDim * 1, DataCol + FirstDim * 1) = MyLoadResString(314)
                ExcelSheet.Cells(DataRow + SecondDim * 1, DataCol + FirstDim * 1).Font.Bold = True
                ExcelSheet.Cells(DataRow + SecondDim * 2, DataCol + FirstDim * 2) = DmisCmd.Item(PCDLRN.ENUM_FIELD_TYPES.UNIT_TYPE, 0)
                ExcelSheet.Cells(DataRow + SecondDim * 2, DataCol + FirstDim * 2).Font.Bold = True
                DataRow = CShort(DataRow + FirstDim)
                DataCol = CShort(DataCol + SecondDim)
            End If
            ' Per-command labels are skipped when labels are off or FieldsLabelMode is 0, which is
            ' the shared-header case handled above.
            If bFieldsLabel = False Or (FieldsLabelMode = 0) Then
                Exit Sub
            End If
            ' LoopLimit is the label count for each Mode. A Mode not listed here leaves LoopLimit
            ' at 0, so only the two leading labels are written; -1 writes nothing.
            Select Case Mode
                Case 0
                    LoopLimit = 7
                    ReDim arrLabelID(7)
                    arrLabelID = CType(VB6.CopyArray(DIM_LabelID), Short())
                Case 1
                    LoopLimit = 8
                    ReDim arrLabelID(8)
                    arrLabelID = CType(VB6.CopyArray(xMC_LabelID), Short())
                Case 2
                    LoopLimit = 9
                    ReDim arrLabelID(9)
                    arrLabelID = CType(VB6.CopyArray(TP_LabelID), Short())
                Case 3
                    LoopLimit = 9
                    ReDim arrLabelID(9)
                    arrLabelID = CType(VB6.CopyArray(FCF_LS_LabelID), Short())
                Case 4, 5
                    LoopLimit = 8
                    ReDim arrLabelID(8)
                    arrLabelID = CType(VB6.CopyArray(FCF_LP_LabelID), Short())
                Case 6
                    LoopLimit = 8
                    ReDim arrLabelID(8)
                    arrLabelID = CType(VB6.CopyArray(FCF_DS_LabelID), Short())
                Case 7
                    LoopLimit = 5
                    ReDim arrLabelID(5)
                    arrLabelID = CType(VB6.CopyArray(FCF_S_LabelID), Short())
                Case 8, 9
                    LoopLimit = 7
                    ReDim arrLabelID(7)
                    arrLabelID = CType(VB6.CopyArray(FCF_LO_LabelID), Short())
                Case 10, 11
                    LoopLimit = 5
                    ReDim arrLabelID(5)
                    arrLabelID = CType(VB6.CopyArray(FCF_LB_LabelID), Short())
                Case 12
                    LoopLimit = 19
                    ReDim arrLabelID(19)
                    arrLabelID = CType(VB6.CopyArray(FULL_LabelID), Short())
                Case -1
                    Exit Sub
            End Select
            ExcelSheet.Cells(DataRow, DataCol) = MyLoadResString(308)
            ExcelSheet.Cells(DataRow, DataCol).Font.Bold = True
            ExcelSheet.Cells(DataRow + SecondDim * 1, DataCol + FirstDim * 1) = MyLoadResString(309)
            ExcelSheet.Cells(DataRow + SecondDim * 1, DataCol + FirstDim * 1).Font.Bold = True
            ' Labels start at offset 2, after the ID and description labels, matching the value
            ' layout.
            For i = 0 To LoopLimit - 1
                ExcelSheet.Cells(DataRow + SecondDim * (i + 2), DataCol + FirstDim * (i + 2)) = MyLoadResString(arrLabelID(i))
                ExcelSheet.Cells(DataRow + SecondDim * (i + 2), DataCol + FirstDim * (i + 2)).Font.Bold = True
            Next i
            DataRow = CShort(DataRow + FirstDim)
            DataCol = CShort(DataCol + SecondDim)
            Exit Sub
        End If
    End Sub

    ''' <summary>
    ''' Writes one or more value lines for a dimension command, reading each field named in the
    ''' chosen field array and placing it at the same offset as its label.
    ''' </summary>
    Public Sub WriteExcelDimensionValues(ByRef DmisCmd As PCDLRN.Command, ByRef bSingleHeader As Boolean, ByRef Mode As Short)
        Dim i, val1, val2 As Object
        Dim ArrLimit, SecondDim, FirstDim As Short
        Dim ArrLabelID() As Short
        Dim arrFields() As PCDLRN.ENUM_FIELD_TYPES

        ' Position and temperature commands carry no values for this layout and are skipped before
        ' the cursor moves.
        If DmisCmd.Type = PCDLRN.OBTYPE.DIMENSION_TRUE_START_POSITION Or DmisCmd.Type = PCDLRN.OBTYPE.DIMENSION_TRUE_END_POSITION Or DmisCmd.Type = PCDLRN.OBTYPE.DIMENSION_START_LOCATION Or DmisCmd.Type = PCDLRN.OBTYPE.DIMENSION_END_LOCATION Or DmisCmd.Type = PCDLRN.OBTYPE.READ_TEMPERATURE Or DmisCmd.Type = PCDLRN.OBTYPE.END_READ_TEMPERATURE Then Exit Sub

        If (LayoutMode = 0) Then
            SecondDim = 0
            FirstDim = 1
        Else
            SecondDim = 1
            FirstDim = 0
        End If

        ' With a single shared header the field set follows bIgnoreFCFs, just as the header
        ' routine did, not Mode.
        If bSingleHeader = True Then
            If bIgnoreFCFs = True Then
                ArrLimit = 9
                ReDim ArrLabelID(ArrLimit)
                ArrLabelID = CType(VB6.CopyArray(TP_LabelID), Short())
                ReDim arrFields(ArrLimit)
                arrFields = CType(VB6.CopyArray(TP_Fields), PCDLRN.ENUM_FIELD_TYPES())
            Else
                ArrLimit = 19
                ReDim ArrLabelID(19)
                ArrLabelID = CType(VB6.CopyArray(FULL_LabelID), Short())
                ReDim arrFields(ArrLimit)
                arrFields = CType(VB6.CopyArray(FullDim_Fields), PCDLRN.ENUM_FIELD_TYPES())
            End If
        Else
            ' Only Modes 0, 1, 2 and 12 pick a field set here. Any other Mode leaves ArrLimit at
            ' 0, so the line gets only the ID and description; -1 writes nothing.
            Select Case Mode
                Case 0
                    ArrLimit = 7
                    ReDim ArrLabelID(ArrLimit)
                    ArrLabelID = CType(VB6.CopyArray(DIM_LabelID), Short())
                    ReDim arrFields(ArrLimit)
                    arrFields = CType(VB6.CopyArray(DIM_Fields), PCDLRN.ENUM_FIELD_TYPES())
                Case 1
                    ArrLimit = 8
                    ReDim ArrLabelID(ArrLimit)
                    ArrLabelID = CType(VB6.CopyArray(xMC_LabelID), Short())
                    ReDim arrFields(ArrLimit)
                    arrFields = CType(VB6.CopyArray(xMC_Fields), PCDLRN.ENUM_FIELD_TYPES())
                Case 2
                    ArrLimit = 9
                    ReDim ArrLabelID(ArrLimit)
                    ArrLabelID = CType(VB6.CopyArray(TP_LabelID), Short())
                    ReDim arrFields(ArrLimit)
                    arrFields = CType(VB6.CopyArray(TP_Fields), PCDLRN.ENUM_FIELD_TYPES())
                Case 12
                    ArrLimit = 19
                    ReDim ArrLabelID(19)
                    ArrLabelID = CType(VB6.CopyArray(FULL_LabelID), Short())
                    ReDim arrFields(ArrLimit)
                    arrFields = CType(VB6.CopyArray(FullDim_Fields), PCDLRN.ENUM_FIELD_TYPES())
                Case -1
                    Exit Sub
            End Select
        End If

        ' Parallelism and perpendicularity write up to three lines, reading fields at indexes 1, 2
        ' and 3. The TP_MODIFIER toggles at 1 and 2 decide whether the first two lines appear.
        If DmisCmd.Type = PCDLRN.OBTYPE.DIMENSION_PARALLELISM Or DmisCmd.Type = PCDLRN.OBTYPE.DIMENSION_PERPENDICULARITY Then
            val1 = DmisCmd.GetToggleValue(PCDLRN.ENUM_FIELD_TYPES.TP_MODIFIER, 1)
            val2 = DmisCmd.GetToggleValue(PCDLRN.ENUM_FIELD_TYPES.TP_MODIFIER, 2)
            ' Index 2 is checked only after index 1 passed, so val1 = 2 skips both extra lines
            ' whatever val2 holds.
            If val1 = 1 Or val1 = 3 Then
                ExcelSheet.Cells(DataRow, DataCol) = CurrID
                ExcelSheet.Cells(DataRow + SecondDim * 1, DataCol + FirstDim * 1) = CurrDescription
                For i = 0 To ArrLimit - 1
                    ' A zero entry in the field array leaves its cell blank but still takes up its
                    ' offset, so later values stay under their labels.
                    If arrFields(i) <> 0 Then
                        If DmisCmd.HasField(arrFields(i), 1) = True Then
                            ExcelSheet.Cells(DataRow + SecondDim * (i + 2), DataCol + FirstDim * (i + 2)) = DmisCmd.Item(arrFields(i), 1)
                        End If
                    End If
                Next i
                DataRow = CShort(DataRow + FirstDim)
                DataCol = CShort(DataCol + SecondDim)
                If val2 = 1 Or val2 = 3 Then
                    ExcelSheet.Cells(DataRow, DataCol) = CurrID
                    ExcelSheet.Cells(DataRow + SecondDim * 1, DataCol + FirstDim * 1) = CurrDescription
                    For i = 0 To ArrLimit - 1
                        If arrFields(i) <> 0 Then
                            If DmisCmd.HasField(arrFields(i), 2) = True Then
                                ExcelSheet.Cells(DataRow + SecondDim * (i + 2), DataCol + FirstDim * (i + 2)) = DmisCmd.Item(arrFields(i), 2)
                            End If
                        End If
                    Next i
                    DataRow = CShort(DataRow + FirstDim)
                    DataCol = CShort(DataCol + SecondDim)
                End If
            End If
            ' The index-3 line is always written for these two types, whatever the toggles were.
            ExcelSheet.Cells(DataRow, DataCol) = CurrID
            ExcelSheet.Cells(DataRow + SecondDim * 1, DataCol + FirstDim * 1) = CurrDescription
            For i = 0 To ArrLimit - 1
                If arrFields(i) <> 0 Then
                    If DmisCmd.HasField(arrFields(i), 3) = True Then
                        ExcelSheet.Cells(DataRow + SecondDim * (i + 2), DataCol + FirstDim * (i + 2)) = DmisCmd.Item(arrFields(i), 3)
                    End If
                End If
            Next i
            DataRow = CShort(DataRow + FirstDim)
            DataCol = CShort(DataCol + SecondDim)
        Else
            ExcelSheet.Cells(DataRow, DataCol) = CurrID
            ExcelSheet.Cells(DataRow + SecondDim * 1, DataCol + FirstDim * 1) = CurrDescription
            For i = 0 To ArrLimit - 1
                If arrFields(i) <> 0 Then
                    If DmisCmd.HasField(arrFields(i), 0) = True Then
                        ExcelSheet.Cells(DataRow + SecondDim * (i + 2), DataCol + FirstDim * (i + 2)) = DmisCmd.Item(arrFields(i), 0)
                    Else
                        ' When a command has no AXIS field at index 0, the dimension's axis letter
                        ' is written in its place.
                        If arrFields(i) = PCDLRN.ENUM_FIELD_TYPES.AXIS Then
                            ExcelSheet.Cells(DataRow + SecondDim * (i + 2), DataCol + FirstDim * (i + 2)) = DmisCmd.DimensionCommand.AxisLetter
                        End If
                    End If
                End If
            Next i
            DataRow = CShort(DataRow + FirstDim)
            DataCol = CShort(DataCol + SecondDim)
        End If
    End Sub

    ''' <summary>
    ''' Writes one value line for feature curFeat using the caller's field array and its first
    ''' ArrSize entries. The segment name and content string are passed as keys to the command's
    ''' extended field lookups.
    ''' </summary>
    Public Sub WriteExcelGeoTolSizeValues(ByRef DmisCmd As PCDLRN.Command, ByRef curFeat As Short, ByRef LabelMode As Short, ByRef ArrSize As Short, ByRef ArrLabelID() As Short, ByRef ArrFields() As PCDLRN.ENUM_FIELD_TYPES, ByRef featureIndex As Short, ByRef content As String, ByRef segmentName As String)
        Dim i, SecondDim, FirstDim As Short

        If (LayoutMode = 0) Then
            SecondDim = 0
            FirstDim = 1
        Else
            SecondDim = 1
            FirstDim = 0
        End If

        ExcelSheet.Cells(DataRow, DataCol) = CurrID
        ExcelSheet.Cells(DataRow + SecondDim * 1, DataCol + FirstDim * 1) = CurrDescription

        For i = 0 To ArrSize - 1
            If ArrFields(i) <> 0 Then
                ' A segment toggle entry shows the segment name itself instead of a field value.
                If ArrFields(i) = PCDLRN.ENUM_FIELD_TYPES.SEGMENT_TOGGLE Then
                    ExcelSheet.Cells(DataRow + SecondDim * (i + 2), DataCol + FirstDim * (i + 2)) = segmentName
                ElseIf DmisCmd.HasFieldEx(ArrFields(i), curFeat, content) And ArrFields(i) = PCDLRN.ENUM_FIELD_TYPES.AXIS Then
                    ExcelSheet.Cells(DataRow + SecondDim * (i + 2), DataCol + FirstDim * (i + 2)) = DmisCmd.GetFieldValueEx(ArrFields(i), curFeat, content)
                ElseIf DmisCmd.HasFieldEx(ArrFields(i), curFeat, segmentName) Then
                    ExcelSheet.Cells(DataRow + SecondDim * (i + 2), DataCol + FirstDim * (i + 2)) = DmisCmd.GetFieldValueEx(ArrFields(i), curFeat, segmentName)
                ElseIf DmisCmd.HasFieldEx(ArrFields(i), curFeat, content) Then
                    ExcelSheet.Cells(DataRow + SecondDim * (i + 2), DataCol + FirstDim * (i + 2)) = DmisCmd.GetFieldValueEx(ArrFields(i), curFeat, content)
                End If
            End If
        Next i
        ' The cursor moves on one line even if no field was found, so every call takes exactly one
        ' line.
        DataRow = CShort(DataRow + FirstDim)
        DataCol = CShort(DataCol + SecondDim)

    End Sub

End Class
