' Writes one CSV record per measured feature into the shared CSVCells grid, starting at the cursor
' DataRow/DataCol and then moving the cursor on. Each record holds CurrID at offset 0,
' CurrDescription at offset 1, and field values from offset 2. LayoutMode chooses whether a record
' runs across a row or down a column. All cell text passes through ConvertToCSV for quoting. The
' dimension, FCF and trace writers share the cursor, so each record lands just after the previous
' one in the order the writers are called.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Partial Friend Class ProgressForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Chooses a field list from the header flags or Mode and reads each listed field from the
    ''' command. Parallelism and perpendicularity yield up to three records; every other type yields
    ''' one. It also widens MaxArrSize to MaxInx + 3 when that is larger, so MaxInx 10 records 13.
    ''' </summary>
    Sub WriteCSVDimensionValues(ByRef DmisCmd As PCDLRN.Command, ByRef bSingleHeader As Boolean, ByRef Mode As Short)
        Dim ValueStr As String
        Dim ActField As Object
        Dim ActField_Orig, CurModifier As Object
        Dim i, FirstRow, FirstCol, SecondRow, SecondCol, MaxInx As Short
        Dim FieldIDArray() As Short
        Dim FieldArray() As PCDLRN.ENUM_FIELD_TYPES

        ' These command types return before any cell is written or the cursor moves.
        If DmisCmd.Type = PCDLRN.OBTYPE.DIMENSION_TRUE_START_POSITION Or DmisCmd.Type = PCDLRN.OBTYPE.DIMENSION_START_LOCATION Or DmisCmd.Type = PCDLRN.OBTYPE.DIMENSION_END_LOCATION Or DmisCmd.Type = PCDLRN.OBTYPE.DIMENSION_TRUE_END_POSITION Or DmisCmd.Type = PCDLRN.OBTYPE.READ_TEMPERATURE Or DmisCmd.Type = PCDLRN.OBTYPE.END_READ_TEMPERATURE Then Exit Sub

        ' In layout 0, FirstRow = 1 adds offsets to the column and the next record starts on the
        ' next row. Any other layout transposes this. Example: layout 0 at DataRow 5, DataCol 0
        ' puts field i = 3 at (5, 5), then DataRow becomes 6.
        If LayoutMode = 0 Then

            SecondRow = 0
            FirstRow = 1

        Else

            SecondRow = 1
            FirstRow = 0

        End If

        ' With a single header the flags pick the list and Mode is ignored.
        If bSingleHeader Then

            If bIgnoreFCFs Then

                'single header + no FCFs
                MaxInx = UBound(TP_Fields)
                ReDim FieldIDArray(MaxInx)
                FieldIDArray = TP_LabelID
                ReDim FieldArray(MaxInx)
                FieldArray = TP_Fields
            Else

                'single header + FCFs
                MaxInx = UBound(FullDim_Fields)
                ReDim FieldIDArray(MaxInx)
                FieldIDArray = FULL_LabelID
                ReDim FieldArray(MaxInx)
                FieldArray = FullDim_Fields

            End If

        Else

            ' Mode -1 writes nothing. A Mode outside 0, 1, 2 and 12 leaves MaxInx at 0, so the
            ' loops run zero times and only the ID and description are written.
            Select Case Mode

                Case 0

                    'Dim Cmd
                    MaxInx = UBound(DIM_Fields)
                    ReDim FieldIDArray(MaxInx)
                    FieldIDArray = DIM_LabelID
                    ReDim FieldArray(MaxInx)
                    FieldArray = DIM_Fields

                Case 1

                    'FCF
                    MaxInx = UBound(xMC_Fields)
                    ReDim FieldIDArray(MaxInx)
                    FieldIDArray = xMC_LabelID
                    ReDim FieldArray(MaxInx)
                    FieldArray = xMC_Fields

                Case 2

                    'Tolerance point or unit FCF
                    MaxInx = UBound(TP_Fields)
                    ReDim FieldIDArray(MaxInx)
                    FieldIDArray = TP_LabelID
                    ReDim FieldArray(MaxInx)
                    FieldArray = TP_Fields

                Case 12

                    'single header + FCFs
                    MaxInx = UBound(FullDim_Fields)
                    ReDim FieldIDArray(MaxInx)
                    FieldIDArray = FULL_LabelID
                    ReDim FieldArray(MaxInx)
                    FieldArray = FullDim_Fields

                Case -1

                    Exit Sub

            End Select
        End If

        ' Parallelism and perpendicularity carry per-feature values, read with feature indexes 1,
        ' 2 and 3 instead of 0.
        If DmisCmd.Type = PCDLRN.OBTYPE.DIMENSION_PARALLELISM Or DmisCmd.Type = PCDLRN.OBTYPE.DIMENSION_PERPENDICULARITY Then

            ' The toggle for feature 1 and the toggle for feature 2 each decide, by the value 1 or
            ' 3, whether that feature gets its own record.
            CurModifier = DmisCmd.GetToggleValue(PCDLRN.ENUM_FIELD_TYPES.TP_MODIFIER, 1)
            ActField_Orig = DmisCmd.GetToggleValue(PCDLRN.ENUM_FIELD_TYPES.TP_MODIFIER, 2)

            'deal with first feature
            If CurModifier = 1 Or CurModifier = 3 Then

                CSVCells(DataRow, DataCol) = ConvertToCSV((CurrID))
                CSVCells(DataRow + SecondRow * 1, DataCol + FirstRow * 1) = ConvertToCSV((CurrDescription))

                ' Entries equal to 0 in the field list are skipped, and their cells are left as
                ' they were. Field i goes to offset i + 2, after the ID and description.
                For i = 0 To MaxInx - 1

                    'only set the value if command has field
                    If Not FieldArray(i) = 0 Then

                        If DmisCmd.HasField(FieldArray(i), 1) Then

                            ActField = DmisCmd.Field(FieldArray(i), 1)

                            If VarType(ActField) = VariantType.String Then
                                ValueStr = ActField
                            Else
                                ' Str puts a leading space before non-negative numbers, and
                                ' ConvertToCSV removes it with LTrim.
                                ValueStr = Str(ActField)
                            End If

                            CSVCells(DataRow + SecondRow * (i + 2), DataCol + FirstRow * (i + 2)) = ConvertToCSV((ValueStr))

                        End If
                    End If

                Next i

                ' Moves the cursor to the next row in layout 0, or the next column otherwise, so
                ' the second feature's record does not overwrite this one.
                DataRow = DataRow + FirstRow
                DataCol = DataCol + SecondRow

            End If

            'deal with second feature
            If ActField_Orig = 1 Or ActField_Orig = 3 Then

                CSVCells(DataRow, DataCol) = ConvertToCSV((CurrID))
                CSVCells(DataRow + SecondRow * 1, DataCol + FirstRow * 1) = ConvertToCSV((CurrDescription))

                For i = 0 To MaxInx - 1

                    'only set the value if command has field
                    If Not FieldArray(i) = 0 Then

                        If DmisCmd.HasField(FieldArray(i), 2) Then

                            ActField = DmisCmd.Field(FieldArray(i), 2)

                            If VarType(ActField) = VariantType.String Then
                                ValueStr = ActField
                            Else
                                ValueStr = Str(ActField)
                            End If

                            CSVCells(DataRow + SecondRow * (i + 2), DataCol + FirstRow * (i + 2)) = ConvertToCSV((ValueStr))

                        End If
                    End If

                Next i

                DataRow = DataRow + FirstRow
                DataCol = DataCol + SecondRow

            End If

            'third feature or zone
            CSVCells(DataRow, DataCol) = ConvertToCSV((CurrID))
            CSVCells(DataRow + SecondRow * 1, DataCol + FirstRow * 1) = ConvertToCSV((CurrDescription))

            For i = 0 To MaxInx - 1

                'only set the value if command has field
                If Not FieldArray(i) = 0 Then

                    ' The third set of values is written whatever the toggles hold, so this branch
                    ' always yields at least one record.
                    If DmisCmd.HasField(FieldArray(i), 3) Then

                        ActField = DmisCmd.Field(FieldArray(i), 3)

                        If VarType(ActField) = VariantType.String Then
                            ValueStr = ActField
                        Else
                            ValueStr = Str(ActField)
                        End If

                        CSVCells(DataRow + SecondRow * (i + 2), DataCol + FirstRow * (i + 2)) = ConvertToCSV((ValueStr))

                    End If
                End If

            Next i

            DataRow = DataRow + FirstRow
            DataCol = DataCol + SecondRow


        Else

            'deal with first feature
            CSVCells(DataRow, DataCol) = ConvertToCSV((CurrID))
            CSVCells(DataRow + SecondRow * 1, DataCol + FirstRow * 1) = ConvertToCSV((CurrDescription))

            For i = 0 To MaxInx - 1

                'only set the value if command has field
                If Not FieldArray(i) = 0 Then

                    ' Other dimension types are read with feature index 0.
                    If DmisCmd.HasField(FieldArray(i), 0) Then

                        ActField = DmisCmd.Field(FieldArray(i), 0)

                        If VarType(ActField) = VariantType.String Then
                            ValueStr = ActField
                        Else
                            ValueStr = Str(ActField)
                        End If

                        CSVCells(DataRow + SecondRow * (i + 2), DataCol + FirstRow * (i + 2)) = ConvertToCSV((ValueStr))
                    Else

                        ' When the command has no AXIS field, the axis letter from its dimension
                        ' command fills that cell instead.
                        If FieldArray(i) = PCDLRN.ENUM_FIELD_TYPES.AXIS Then
                            CSVCells(DataRow + SecondRow * (i + 2), DataCol + FirstRow * (i + 2)) = ConvertToCSV((DmisCmd.DimensionCommand.AxisLetter))
                        End If

                    End If
                End If

            Next i

            DataRow = DataRow + FirstRow
            DataCol = DataCol + SecondRow

        End If

        'sets the size of the widest part written
        If MaxArrSize < MaxInx + 3 Then MaxArrSize = MaxInx + 3

    End Sub
    ''' <summary>
    ''' Writes one FCF record for feature curFeat, using field and size arrays chosen by the caller.
    ''' The record is laid out like those above: ID, description, then field BID at offset BID + 2.
    ''' It moves the cursor by one row or column.
    ''' </summary>
    Sub WriteCSVFCFValues(ByRef DmisCmd As PCDLRN.Command, ByRef curFeat As Short, ByRef LabelMode As Short, ByRef ArrSize As Short, ByRef ArrLabelID() As Short, ByRef ArrFields() As PCDLRN.ENUM_FIELD_TYPES)

        Dim ActField As Object
        Dim cellval As String
        Dim BID, j, FirstRow, FirstCol, SecondRow, SecondCol As Short

        If LayoutMode = 0 Then

            SecondRow = 0
            FirstRow = 1

        Else

            SecondRow = 1
            FirstRow = 0

        End If

        CSVCells(DataRow, DataCol) = ConvertToCSV((CurrID))
        CSVCells(DataRow + SecondRow * 1, DataCol + FirstRow * 1) = ConvertToCSV((CurrDescription))

        ' ArrSize is a count, so indexes run from 0 to ArrSize - 1, and entries equal to 0 are
        ' skipped.
        For BID = 0 To ArrSize - 1
            If Not ArrFields(BID) = 0 Then
                If DmisCmd.HasField(ArrFields(BID), curFeat) Then
                    ActField = DmisCmd.Field(ArrFields(BID), curFeat)

                    If VarType(ActField) = VariantType.String Then
                        cellval = ActField
                    Else
                        cellval = Str(ActField)
                    End If

                    CSVCells(DataRow + SecondRow * (BID + 2), DataCol + FirstRow * (BID + 2)) = ConvertToCSV((cellval))
                End If
            End If
        Next BID

        DataRow = DataRow + FirstRow
        DataCol = DataCol + SecondRow

    End Sub

    ''' <summary>
    ''' Writes a trace field as a three-cell record holding a label, the trace name and its value.
    ''' The same entry is also shown in the message list.
    ''' </summary>
    Sub ManageCSVTraceField(ByRef DmisCmd As PCDLRN.Command)

        Dim Trace As PCDLRN.TRACEFIELD
        Dim FirstRow, FirstCol, SecondRow, SecondCol As Short

        ' Non-trace commands, and the skip or ignore flags, leave both the grid and the cursor
        ' untouched.
        If Not DmisCmd.IsTraceField Or bSkipDimension Or bIgnoreTraceField Then Exit Sub

        If LayoutMode = 0 Then

            SecondRow = 0
            FirstRow = 1

        Else

            SecondRow = 1
            FirstRow = 0

        End If

        'add an extra row or column between dimensions
        If bSeparator = True Then

            ' The separator moves the cursor one extra step first, leaving a blank row or column
            ' before the trace record.
            DataRow = DataRow + FirstRow
            DataCol = DataCol + SecondRow

        End If

        Trace = DmisCmd.TraceFieldCommand

        ' The label from resource 311 goes at offset 0, the name at offset 1 and the value at
        ' offset 2, in the same direction as a dimension record.
        CSVCells(DataRow, DataCol) = ConvertToCSV((MyLoadResString(311)))
        CSVCells(DataRow + SecondRow * 1, DataCol + FirstRow * 1) = ConvertToCSV(Trace.Name)
        CSVCells(DataRow + SecondRow * 2, DataCol + FirstRow * 2) = ConvertToCSV(Trace.Value)

        ' Selecting the last item keeps the newest message in view.
        MessagesList.Items.Add(MyLoadResString(311) & ":" & Trace.Name & " = " & Trace.Value)
        MessagesList.SelectedIndex = MessagesList.Items.Count - 1

        DataRow = DataRow + FirstRow
        DataCol = DataCol + SecondRow

    End Sub

    ''' <summary>
    ''' Left-trims the input, then wraps it in quotes when it contains characters that need them,
    ''' doubling any embedded quote marks. Otherwise it returns the trimmed text unquoted.
    ''' </summary>
    Function ConvertToCSV(ByRef InputStr As String) As String
        'function adds quotes character and transform quotes to double quotes
        Dim TempStr As String
        Dim qpos1, qpos2, pluspos, minuspos As Short

        Dim quotepos As Short
        TempStr = LTrim(InputStr)
        quotepos = InStr(TempStr, ",")
        qpos1 = InStr(TempStr, " ")
        qpos2 = InStr(TempStr, """")

        pluspos = InStr(TempStr, "+")

        minuspos = InStr(TempStr, "-")

        ' In the test below, And binds tighter than Or. A comma, space, quote or plus always
        ' forces quoting, but a minus forces it only when the text is not numeric. So "-1.5" stays
        ' bare while "-A" is quoted.
        ConvertToCSV = ""

        'checks if there is any space/plus/minus/comma or quotes in the string
        'if yes, add quotes at the beginning and end of the string
        If quotepos > 0 Or qpos1 > 0 Or qpos2 > 0 Or pluspos > 0 Or minuspos > 0 And Not IsNumeric(TempStr) Then

            ConvertToCSV = """"

            ' When the text starts with a sign, a space follows the opening quote. So "+2" becomes
            ' " +2" inside quotes.
            If pluspos = 1 Or minuspos = 1 Then
                ConvertToCSV = ConvertToCSV & " "
            End If

            'adds first part of the string then double quote symbol
            'continue the process until no more quotes symbols in TempStr
            Do Until qpos2 = 0
                ' Each pass copies the text up to and including one quote, then adds a second
                ' quote. Example: a"b gives "a"" on the first pass, then b" finishes it as "a""b".
                ConvertToCSV = ConvertToCSV & VB.Left(TempStr, qpos2) & """"
                TempStr = Mid(TempStr, qpos2 + 1)
                qpos2 = InStr(TempStr, """")
            Loop

            'adds the rest of the string
            ConvertToCSV = ConvertToCSV & TempStr & """"

        Else
            ' Text with no quoting triggers comes back unchanged apart from the left-trim.
            ConvertToCSV = TempStr
        End If

    End Function

    ''' <summary>
    ''' Shows the default cursor only while the status text equals resource string 225, and the wait
    ''' cursor for any other text.
    ''' </summary>
    Private Sub StatusText_Change()

        If StatusText.Text = MyLoadResString(225) Then
            System.Windows.Forms.Cursor.Current = Cursors.Default
        Else
            System.Windows.Forms.Cursor.Current = Cursors.WaitCursor
        End If

        ' Pumps pending window messages so the cursor and status change appear while a long export
        ' runs.
        System.Windows.Forms.Application.DoEvents()

    End Sub

End Class
