' Writes PC-DMIS dimension and tolerance commands into the shared CSVCells grid, one record per
' command, with label records when label output is on. WriteCSVDimension sorts a command by type
' and logs it to MessagesList. It then calls WriteCSVDimensionHeader and the values writer with a
' mode that picks the label set; feature control frames and ISO/ASME tolerance commands go to
' their own writers instead. All writers place cells the same way: LayoutMode 0 lays a record
' across columns and then steps DataRow, while LayoutMode 1 lays it down rows and then steps
' DataCol. DataRow, DataCol, CurrID and CurrDescription are form state shared by the writers, so
' calls must run in command order, and the value writers reuse the CurrID and CurrDescription the
' header writers last set.
Imports Microsoft.VisualBasic.Compatibility
Imports System.Runtime.InteropServices
Imports PCDLRN


Partial Friend Class ProgressForm
    Inherits System.Windows.Forms.Form
#Region "Declare Global Variables"
#Region "Declare Options Global Variables"
#End Region
#Region "Declare Layout Global Variables"
#End Region
#Region "Declare Fields Label Mode Global Variable"
#End Region
#Region "Declare Fields Label ID Global Variables"
#End Region
#Region "Declare other Global Variables"
#End Region
#End Region

    ''' <summary>
    ''' Returns True only when a command reaches the values writer. FCF, ISO/ASME tolerance and
    ''' end-of-pair commands leave early and return False. A non-zero Inst is appended to the ID in
    ''' brackets, so Inst 3 and ID "DIM1" give "DIM1[3]".
    ''' </summary>
    Public Function WriteCSVDimension(ByRef DmisCmd As Command, Optional ByRef Inst As Object = 0) As Boolean
        'Get the Data and Write to the CSV
        'Uses DmisCmd.TypeDescription instead of translating Types
        Dim xInstNo As String
        Dim WhichToWrite As Short
        Dim LastToWrite As Short
        Dim toggleMPS As Short, toggleSCS As Short
        ' The "###0" format writes a whole number with no grouping, so 12 becomes "[12]"; Inst 0
        ' adds nothing.
        If Inst = 0 Then
            xInstNo = ""
        Else
            xInstNo = "[" & VB6.Format(Inst, "###0") & "]"
        End If

        toggleMPS = 0
        toggleSCS = 0

        ' WhichToWrite = -1 marks a type that gets no header; LastToWrite is the label mode later
        ' handed to the values writer.
        WhichToWrite = -1
        LastToWrite = 0

        Select Case DmisCmd.Type
            Case PCDLRN.OBTYPE.FEATURE_CONTROL_FRAME
                ' The third argument is True when field labels are off or FieldsLabelMode is 0.
                WriteFCF(False, DmisCmd, bFieldsLabel = False Or FieldsLabelMode = 0, Inst)
                Exit Function
            Case PCDLRN.OBTYPE.ISO_TOLERANCE_COMMAND, PCDLRN.OBTYPE.ASME_TOLERANCE_COMMAND
                ' Cleared so the tolerance writer does not inherit the ID and description of the
                ' previous command.
                CurrID = ""
                CurrDescription = ""
                WriteTolerance(False, DmisCmd, bFieldsLabel = False Or FieldsLabelMode = 0, Inst)
                Exit Function
            ' True start position uses mode 2, the 9-entry TP label set.
            Case PCDLRN.OBTYPE.DIMENSION_TRUE_START_POSITION
                WhichToWrite = 2
                LastToWrite = 2
            Case PCDLRN.OBTYPE.DIMENSION_START_LOCATION, PCDLRN.OBTYPE.DIMENSION_FLATNESS_LOCATION _
                    , PCDLRN.OBTYPE.DIMENSION_KEYIN, PCDLRN.OBTYPE.DIMENSION_ROUNDNESS_LOCATION, PCDLRN.OBTYPE.DIMENSION_STRAIGHTNESS_LOCATION _
                    , PCDLRN.OBTYPE.DIMENSION_STRAIGHTNESS, PCDLRN.OBTYPE.DIMENSION_ROUNDNESS, PCDLRN.OBTYPE.DIMENSION_FLATNESS _
                    , PCDLRN.OBTYPE.DIMENSION_PROFILE, PCDLRN.OBTYPE.DIMENSION_3D_DISTANCE, PCDLRN.OBTYPE.DIMENSION_2D_DISTANCE _
                    , PCDLRN.OBTYPE.DIMENSION_3D_ANGLE, PCDLRN.OBTYPE.DIMENSION_2D_ANGLE, PCDLRN.OBTYPE.DIMENSION_RUNOUT _
                    , PCDLRN.OBTYPE.DIMENSION_CONCENTRICITY, PCDLRN.OBTYPE.DIMENSION_ANGULARITY, PCDLRN.OBTYPE.DIMENSION_COAXIALITY _
                    , PCDLRN.OBTYPE.DIMENSION_SYMMETRY, PCDLRN.OBTYPE.DIMENSION_CYLINDRICITY, PCDLRN.OBTYPE.DIMENSION_CIRCULAR_RUNOUT _
                    , PCDLRN.OBTYPE.DIMENSION_PROFILE_LINE, PCDLRN.OBTYPE.READ_TEMPERATURE
                WhichToWrite = 0
                LastToWrite = 0
            Case PCDLRN.OBTYPE.DIMENSION_PARALLELISM, PCDLRN.OBTYPE.DIMENSION_PERPENDICULARITY

                ' The modifier toggles at index 1 and 2 are read. A value of 1 or 3 in either
                ' switches to mode 1, the 8-entry xMC_LabelID set; otherwise the 7-entry
                ' DIM_LabelID set is used.
                toggleMPS = DmisCmd.GetToggleValue(PCDLRN.ENUM_FIELD_TYPES.TP_MODIFIER, 1)
                toggleSCS = DmisCmd.GetToggleValue(PCDLRN.ENUM_FIELD_TYPES.TP_MODIFIER, 2)
                If toggleMPS = 1 Or toggleMPS = 3 Or toggleSCS = 1 Or toggleSCS = 3 Then
                    WhichToWrite = 1
                    LastToWrite = 1
                Else
                    WhichToWrite = 0
                    LastToWrite = 0
                End If
            ' These end a start/end pair whose start type is handled above, so nothing is logged
            ' or written for them.
            Case PCDLRN.OBTYPE.DIMENSION_END_LOCATION, PCDLRN.OBTYPE.DIMENSION_TRUE_END_POSITION, PCDLRN.OBTYPE.END_READ_TEMPERATURE
                Exit Function
            Case Else
                ' Unlisted types get no header, but LastToWrite stays 0, so their values are still
                ' written with mode 0 unless the override below applies.
                WhichToWrite = -1
                LastToWrite = 0
        End Select
        If WhichToWrite <> -1 Then
            'add the ID to the messages
            MessagesList.Items.Add(DmisCmd.ID & xInstNo & " " & DmisCmd.TypeDescription)
            MessagesList.SelectedIndex = MessagesList.Items.Count - 1
            ' With all-fields labels, every type uses one full label set: 9 TP labels when FCFs
            ' are ignored, otherwise all 19.
            If bAllFieldsLabel = True Then
                If bIgnoreFCFs Then
                    WhichToWrite = 2
                    LastToWrite = 2
                Else
                    WhichToWrite = 12
                    LastToWrite = 12
                End If
            End If
            'Write the Dimension Header with ID and Type
            WriteCSVDimensionHeader(DmisCmd, False, WhichToWrite, Inst)
        Else
            ' Types without a header are logged indented and without an ID.
            MessagesList.Items.Add("      " & DmisCmd.TypeDescription)
            MessagesList.SelectedIndex = MessagesList.Items.Count - 1

        End If


        ' LastToWrite gets the same full-set override, so the values line up with the full label
        ' set. It also fires when FieldsLabelMode is 0 without bAllFieldsLabel, and for headerless
        ' types.
        If bAllFieldsLabel = True Or FieldsLabelMode = 0 Then
            If bIgnoreFCFs Then
                WhichToWrite = 2
                LastToWrite = 2
            Else
                WhichToWrite = 12
                LastToWrite = 12
            End If
        End If

        'Write the Dimension Values with Parameterresults and Parametervalues 
        WriteCSVDimensionValues(DmisCmd, bFieldsLabel = False Or FieldsLabelMode = 0, LastToWrite)
        WriteCSVDimension = True
    End Function
    ''' <summary>
    ''' Writes either the single label record (bIsHeader True) or, for a command, an optional units
    ''' record followed by a label record for Mode. Only Mode 14 has a label set here. Mode -1 stops
    ''' before the label record, and any other mode writes just the two leading labels because
    ''' arrSize stays 0.
    ''' </summary>
    Public Sub WriteCSVToleranceHeader(ByRef DmisCmd As Command, ByRef bIsHeader As Boolean, ByRef Mode As Short, Optional ByRef Inst As Object = 0)

        Dim i As Object
        Dim arrSize As Short

        Dim FieldsToWrite() As Short

        Dim xInstNo As String
        Dim rowOffset As Short, colOffset As Short

        ' Nothing is written, and neither the separator nor CurrID is updated, unless all-fields
        ' labels are on or FieldsLabelMode is not 0.
        If bAllFieldsLabel = False And FieldsLabelMode = 0 Then
            Exit Sub
        End If

        If Inst = 0 Then
            xInstNo = ""
        Else
            xInstNo = "[" & VB6.Format(Inst, "###0") & "]"
        End If

        ' Example: with LayoutMode 0, DataRow 5 and DataCol 1, cell k of a record lands at (5,
        ' 1+k) and DataRow then becomes 6. With LayoutMode 1 it lands at (5+k, 1) and DataCol
        ' becomes 2.
        If LayoutMode = 0 Then
            rowOffset = 0
            colOffset = 1
        Else
            rowOffset = 1
            colOffset = 0
        End If


        ' A separator leaves one empty record slot before this command's output.
        If bSeparator Then
            DataRow = DataRow + colOffset
            DataCol = DataCol + rowOffset
        End If

        ' A command with an empty ID keeps the previous CurrID and CurrDescription, so its records
        ' carry that earlier ID.
        If Not DmisCmd.ID = "" Then
            CurrID = DmisCmd.ID & xInstNo
            CurrDescription = CreateDescriptionString(DmisCmd)
        End If

        If bIsHeader Then

            ' The header record needs labels on and FieldsLabelMode other than 1.
            If bFieldsLabel = False Or FieldsLabelMode = 1 Then
                Exit Sub
            End If

            'Write Label for CurrentID and Content
            CSVCells(DataRow, DataCol) = ConvertToCSV(MyLoadResString(308))
            CSVCells(DataRow + rowOffset * 1, DataCol + colOffset * 1) = ConvertToCSV(MyLoadResString(309))


            ' Labels start at offset 2, after the ID and description labels (resources 308 and
            ' 309), so 9 labels fill offsets 2 to 10 and 19 fill 2 to 20.
            If bIgnoreFCFs Then
                For i = 0 To 8
                    CSVCells(DataRow + rowOffset * (i + 2), DataCol + colOffset * (i + 2)) = ConvertToCSV(MyLoadResString(TP_LabelID(i)))
                Next i
            Else
                For i = 0 To 18
                    CSVCells(DataRow + rowOffset * (i + 2), DataCol + colOffset * (i + 2)) = ConvertToCSV(MyLoadResString(Tolerance_Segment_LabelID(i)))
                Next i
            End If
            DataRow = DataRow + colOffset
            DataCol = DataCol + rowOffset
        Else

            ' The units record holds the ID, the resource-314 label and the command's unit type,
            ' and takes a record slot of its own.
            If bUnits Then
                CSVCells(DataRow, DataCol) = ConvertToCSV(CurrID)
                CSVCells(DataRow + rowOffset * 1, DataCol + colOffset * 1) = ConvertToCSV(MyLoadResString(314))
                CSVCells(DataRow + rowOffset * 2, DataCol + colOffset * 2) = CStr(DmisCmd(ENUM_FIELD_TYPES.UNIT_TYPE, 0))
                DataRow = DataRow + colOffset
                DataCol = DataCol + rowOffset
            End If

            ' Per-command label records need labels on and FieldsLabelMode other than 0, the
            ' reverse of the header branch's mode test.
            If bFieldsLabel = False Or FieldsLabelMode = 0 Then
                Exit Sub
            End If


            Select Case Mode
                Case 14 'Tolerance Segment
                    arrSize = 19
                    ReDim FieldsToWrite(19)
                    FieldsToWrite = VB6.CopyArray(Tolerance_Segment_LabelID)
                Case -1
                    Exit Sub
            End Select
            'Write Label for CurrentID and Content
            CSVCells(DataRow, DataCol) = ConvertToCSV(MyLoadResString(308))
            CSVCells(DataRow + rowOffset * 1, DataCol + colOffset * 1) = ConvertToCSV(MyLoadResString(309))

            ' Label i goes to offset i+2, matching the value writers, which place field k at
            ' offset k+2.
            For i = 0 To arrSize - 1
                CSVCells(DataRow + rowOffset * (i + 2), DataCol + colOffset * (i + 2)) = ConvertToCSV(MyLoadResString(FieldsToWrite(i)))
            Next i
            DataRow = DataRow + colOffset
            DataCol = DataCol + rowOffset

        End If

    End Sub
    ''' <summary>
    ''' Writes one value record: CurrID, CurrDescription, then one cell per ArrFields entry at
    ''' offset k+2. Each field is looked up under content first and segmentName second, and the
    ''' segment toggle cell shows segmentName.
    ''' </summary>
    Public Sub WriteCSVGeoTolSizeValues(ByRef DmisCmd As Command, ByRef curFeat As Short, ByRef LabelMode As Short _
                                        , ByRef ArrSize As Short, ByRef ArrLabelID() As Short, ByRef ArrFields() As ENUM_FIELD_TYPES _
                                        , ByRef featureIndex As Short, ByRef content As String, ByRef segmentName As String)
        Dim rowOffset As Short, colOffset As Short


        If LayoutMode = 0 Then
            rowOffset = 0
            colOffset = 1
        Else
            rowOffset = 1
            colOffset = 0
        End If

        CSVCells(DataRow, DataCol) = ConvertToCSV(CurrID)
        CSVCells(DataRow + rowOffset * 1, DataCol + colOffset * 1) = ConvertToCSV(CurrDescription)


        Dim k As Short
        For k = 0 To ArrSize - 1
            ' A zero entry leaves its cell blank while later fields keep their positions, so
            ' values stay under their labels.
            If Not ArrFields(k) = 0 Then

                If ArrFields(k) = ENUM_FIELD_TYPES.SEGMENT_TOGGLE Then
                    CSVCells(DataRow + rowOffset * (k + 2), DataCol + colOffset * (k + 2)) = ConvertToCSV(segmentName)
                ElseIf DmisCmd.HasFieldEx(ArrFields(k), curFeat, content) Then
                    CSVCells(DataRow + rowOffset * (k + 2), DataCol + colOffset * (k + 2)) = CStr(DmisCmd.GetFieldValueEx(ArrFields(k), curFeat, content))
                ElseIf DmisCmd.HasFieldEx(ArrFields(k), curFeat, segmentName) Then
                    CSVCells(DataRow + rowOffset * (k + 2), DataCol + colOffset * (k + 2)) = CStr(DmisCmd.GetFieldValueEx(ArrFields(k), curFeat, segmentName))
                End If
            End If
        Next k
        ' The slot advances even when every field cell stayed blank.
        DataRow = DataRow + colOffset
        DataCol = DataCol + rowOffset

    End Sub
    ''' <summary>
    ''' Writes a summary record only when the command's SUMMARY_AXIS field, read under content, does
    ''' not convert to "False". Otherwise it returns without writing anything or moving DataRow and
    ''' DataCol. Unlike the size writer, the segment toggle cell shows content, and fields are
    ''' looked up under segmentName before content.
    ''' </summary>
    Public Sub WriteCSVGeoTolSummaryValues(ByRef DmisCmd As Command, ByRef curFeat As Short, ByRef LabelMode As Short _
                                        , ByRef ArrSize As Short, ByRef ArrLabelID() As Short, ByRef ArrFields() As ENUM_FIELD_TYPES _
                                        , ByRef featureIndex As Short, ByRef content As String, ByRef segmentName As String)
        Dim rowOffset As Short, colOffset As Short


        Dim summaryAxis As String
        summaryAxis = CStr(DmisCmd.GetFieldValueEx(ENUM_FIELD_TYPES.SUMMARY_AXIS, curFeat, content))
        ' CStr of a Boolean False gives "False", so a false field value skips the record.
        If summaryAxis = "False" Then
            Exit Sub
        End If

        If LayoutMode = 0 Then
            rowOffset = 0
            colOffset = 1
        Else
            rowOffset = 1
            colOffset = 0
        End If

        CSVCells(DataRow, DataCol) = ConvertToCSV(CurrID)
        CSVCells(DataRow + rowOffset * 1, DataCol + colOffset * 1) = ConvertToCSV(CurrDescription)


        Dim k As Short
        For k = 0 To ArrSize - 1
            If Not ArrFields(k) = 0 Then

                If ArrFields(k) = ENUM_FIELD_TYPES.SEGMENT_TOGGLE Then
                    CSVCells(DataRow + rowOffset * (k + 2), DataCol + colOffset * (k + 2)) = ConvertToCSV(content)
                ElseIf DmisCmd.HasFieldEx(ArrFields(k), curFeat, segmentName) Then
                    CSVCells(DataRow + rowOffset * (k + 2), DataCol + colOffset * (k + 2)) = CStr(DmisCmd.GetFieldValueEx(ArrFields(k), curFeat, segmentName))
                ElseIf DmisCmd.HasFieldEx(ArrFields(k), curFeat, content) Then
                    CSVCells(DataRow + rowOffset * (k + 2), DataCol + colOffset * (k + 2)) = CStr(DmisCmd.GetFieldValueEx(ArrFields(k), curFeat, content))
                End If
            End If
        Next k
        DataRow = DataRow + colOffset
        DataCol = DataCol + rowOffset

    End Sub
    ''' <summary>
    ''' Uses the same placement and lookup order as WriteCSVGeoTolSummaryValues but has no
    ''' summary-axis test, so every call writes a record and advances the slot.
    ''' </summary>
    Public Sub WriteCSVToleranceValues(ByRef DmisCmd As Command, ByRef curFeat As Short, ByRef LabelMode As Short _
                                        , ByRef ArrSize As Short, ByRef ArrLabelID() As Short, ByRef ArrFields() As ENUM_FIELD_TYPES _
                                        , ByRef featureIndex As Short, ByRef content As String, ByRef segmentName As String)
        Dim rowOffset As Short, colOffset As Short


        If LayoutMode = 0 Then
            rowOffset = 0
            colOffset = 1
        Else
            rowOffset = 1
            colOffset = 0
        End If


        CSVCells(DataRow, DataCol) = ConvertToCSV(CurrID)
        CSVCells(DataRow + rowOffset * 1, DataCol + colOffset * 1) = ConvertToCSV(CurrDescription)


        Dim k As Short
        For k = 0 To ArrSize - 1
            If Not ArrFields(k) = 0 Then

                If ArrFields(k) = ENUM_FIELD_TYPES.SEGMENT_TOGGLE Then
                    CSVCells(DataRow + rowOffset * (k + 2), DataCol + colOffset * (k + 2)) = ConvertToCSV(content)
                ElseIf DmisCmd.HasFieldEx(ArrFields(k), curFeat, segmentName) Then
                    CSVCells(DataRow + rowOffset * (k + 2), DataCol + colOffset * (k + 2)) = CStr(DmisCmd.GetFieldValueEx(ArrFields(k), curFeat, segmentName))
                ElseIf DmisCmd.HasFieldEx(ArrFields(k), curFeat, content) Then
                    CSVCells(DataRow + rowOffset * (k + 2), DataCol + colOffset * (k + 2)) = CStr(DmisCmd.GetFieldValueEx(ArrFields(k), curFeat, content))
                End If
            End If
        Next k
        DataRow = DataRow + colOffset
        DataCol = DataCol + rowOffset

    End Sub
    ''' <summary>
    ''' Writes either the label record (bIsHeader True) or, for a command, updates CurrID and then
    ''' writes an optional units record and a label record chosen by Mode. WriteCSVDimension passes
    ''' Mode 0, 1, 2 or 12. The header record sets MaxArrSize, and wider per-command label records
    ''' raise it.
    ''' </summary>
    Public Sub WriteCSVDimensionHeader(ByRef DmisCmd As Command, ByRef bIsHeader As Boolean, ByRef Mode As Short, Optional ByRef Inst As Object = 0)

        Dim i As Object
        Dim arrSize As Short
        Dim FieldsToWrite() As Short

        Dim xInstNo As String
        Dim rowOffset As Short, colOffset As Short

        If Inst = 0 Then
            xInstNo = ""
        Else
            xInstNo = "[" & VB6.Format(Inst, "###0") & "]"
        End If

        If LayoutMode = 0 Then
            rowOffset = 0
            colOffset = 1
        Else
            rowOffset = 1
            colOffset = 0
        End If


        ' As in the tolerance header, a separator leaves one empty record slot first.
        If bSeparator Then
            DataRow = DataRow + colOffset
            DataCol = DataCol + rowOffset
        End If


        If bIsHeader Then

            If bFieldsLabel = False Or FieldsLabelMode = 1 Then
                Exit Sub
            End If

            'Write Label for CurrentID and Content
            CSVCells(DataRow, DataCol) = ConvertToCSV(MyLoadResString(308))
            CSVCells(DataRow + rowOffset * 1, DataCol + colOffset * 1) = ConvertToCSV(MyLoadResString(309))


            If bIgnoreFCFs Then
                For i = 0 To 8
                    CSVCells(DataRow + rowOffset * (i + 2), DataCol + colOffset * (i + 2)) = ConvertToCSV(MyLoadResString(TP_LabelID(i)))
                Next i
                ' Here MaxArrSize is the label count alone, 9 or 19; the per-command branch adds 2
                ' for the leading cells.
                MaxArrSize = 9
            Else
                For i = 0 To 18
                    CSVCells(DataRow + rowOffset * (i + 2), DataCol + colOffset * (i + 2)) = ConvertToCSV(MyLoadResString(FULL_LabelID(i)))
                Next i
                MaxArrSize = 19
            End If
            DataRow = DataRow + colOffset
            DataCol = DataCol + rowOffset
        Else

            ' CurrID is updated only in the data branch, so a header call leaves it unchanged.
            If Not DmisCmd.ID = "" Then
                CurrID = DmisCmd.ID & xInstNo
                CurrDescription = CreateDescriptionString(DmisCmd)
            End If

            ' The units record takes its own slot before the label record.
            If bUnits Then
                CSVCells(DataRow, DataCol) = ConvertToCSV(CurrID)
                CSVCells(DataRow + rowOffset * 1, DataCol + colOffset * 1) = ConvertToCSV(MyLoadResString(314))
                CSVCells(DataRow + rowOffset * 2, DataCol + colOffset * 2) = ConvertToCSV(CStr(DmisCmd(ENUM_FIELD_TYPES.UNIT_TYPE, 0)))
                DataRow = DataRow + colOffset
                DataCol = DataCol + rowOffset
            End If

            ' Per-command labels need labels on and FieldsLabelMode other than 0.
            If bFieldsLabel = False Or FieldsLabelMode = 0 Then
                Exit Sub
            End If

            ' Each mode selects a label array and its count, and modes 4/5, 8/9 and 10/11 share
            ' arrays. A mode not listed leaves arrSize at 0, so only the ID and description labels
            ' are written.
            Select Case Mode
                Case 0
                    arrSize = 7
                    ReDim FieldsToWrite(7)
                    FieldsToWrite = VB6.CopyArray(DIM_LabelID)
                Case 1
                    arrSize = 8
                    ReDim FieldsToWrite(8)
                    FieldsToWrite = VB6.CopyArray(xMC_LabelID)
                Case 2
                    arrSize = 9
                    ReDim FieldsToWrite(9)
                    FieldsToWrite = VB6.CopyArray(TP_LabelID)
                Case 3
                    arrSize = 9
                    ReDim FieldsToWrite(9)
                    FieldsToWrite = VB6.CopyArray(FCF_LS_LabelID)
                Case 4, 5
                    arrSize = 8
                    ReDim FieldsToWrite(8)
                    FieldsToWrite = VB6.CopyArray(FCF_LP_LabelID)
                Case 6
                    arrSize = 8
                    ReDim FieldsToWrite(8)
                    FieldsToWrite = VB6.CopyArray(FCF_DS_LabelID)
                Case 7
                    arrSize = 5
                    ReDim FieldsToWrite(5)
                    FieldsToWrite = VB6.CopyArray(FCF_S_LabelID)
                Case 8, 9
                    arrSize = 7
                    ReDim FieldsToWrite(7)
                    FieldsToWrite = VB6.CopyArray(FCF_LO_LabelID)
                Case 10, 11
                    arrSize = 5
                    ReDim FieldsToWrite(5)
                    FieldsToWrite = VB6.CopyArray(FCF_LB_LabelID)
                Case 12
                    arrSize = 19
                    ReDim FieldsToWrite(19)
                    FieldsToWrite = VB6.CopyArray(FULL_LabelID)
                Case -1
                    Exit Sub
            End Select
            'Write Label for CurrentID and Content
            CSVCells(DataRow, DataCol) = ConvertToCSV(MyLoadResString(308))
            CSVCells(DataRow + rowOffset * 1, DataCol + colOffset * 1) = ConvertToCSV(MyLoadResString(309))

            ' Label i goes to offset i+2, the same offset the values writer uses for field i.
            For i = 0 To arrSize - 1
                CSVCells(DataRow + rowOffset * (i + 2), DataCol + colOffset * (i + 2)) = ConvertToCSV(MyLoadResString(FieldsToWrite(i)))
            Next i
            DataRow = DataRow + colOffset
            DataCol = DataCol + rowOffset
            ' The count includes the two leading cells. For example, Mode 12 writes 19 labels, so
            ' MaxArrSize becomes at least 21.
            If MaxArrSize < arrSize + 2 Then MaxArrSize = arrSize + 2

        End If

    End Sub
End Class
