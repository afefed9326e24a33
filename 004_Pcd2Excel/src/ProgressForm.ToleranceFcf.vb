' Turns tolerance commands and feature control frame commands into rows, written either to Excel
' or to CSV as chosen by ToExcel on each call. WriteTolerance reads from the command the counts of
' reference IDs, segments, size values and datum sizes. For each group of rows it picks a cloned
' field table and calls the matching header writer, then the value writer. WriteFCF finds which of
' nine dimension table types the frame reports, picks label and field arrays for each enabled
' type, and writes a dimension header followed by one row per dimension. Both log the command in
' MessagesList and share class-level state such as bAllFieldsLabel, checkBilateral,
' isBilateralDType, CurrID and CurrDescription.
Option Strict Off
Option Explicit On

Imports Microsoft.VisualBasic.Compatibility
Imports Microsoft.VisualBasic
Imports System

Partial Friend Class ProgressForm
	Inherits System.Windows.Forms.Form

    'F.C.F Fields Data

    'Tolerance Fields Data

    'F.C.F Variable Data

    'Common Variable Data

    Public Sub WriteTolerance(ByRef ToExcel As Boolean, ByRef DmisCmd As PCDLRN.Command, ByRef bSingleHeader As Boolean, Optional ByRef Inst As Object = 0)

        ' Rows come in up to three groups in a fixed order: size rows, then datum feature size
        ' rows, then per-segment rows, each group opened by a header call. Every writer call gets
        ' the literal column count 14 and the same LabelID array.
        Dim objMissing As New Object
        Dim iRowCount As Short


        ' Any other command type returns before anything is logged or written, so the method can
        ' be handed any command.
        If DmisCmd.Type <> PCDLRN.OBTYPE.ASME_TOLERANCE_COMMAND And DmisCmd.Type <> PCDLRN.OBTYPE.ISO_TOLERANCE_COMMAND Then
            Exit Sub
        End If

        'Show Command ID and Descripion in Message Form
        objMissing = Nothing
        iRowCount = 14
        ' Selecting the last item after each add keeps the newest message in view in the list.
        MessagesList.Items.Add((CStr(CStr(DmisCmd.ID) & " ") & DmisCmd.TypeDescription))
        MessagesList.SelectedIndex = MessagesList.Items.Count - 1

        Dim LabelID() As Short = Nothing
        Dim TolerancesFields() As PCDLRN.ENUM_FIELD_TYPES = Nothing
        Dim RowValues() As PCDLRN.ENUM_FIELD_TYPES = Nothing
        ' This bound of 19 is passed unchanged to every writer call in this method.
        Dim MaxLabelCount As Short = 19
        Dim LabelCount As Short = 19

        ReDim LabelID(MaxLabelCount)
        ' The clone replaces the array just sized by ReDim, so LabelID takes the length of
        ' Tolerance_Segment_LabelID, and changes to it do not reach the class-level table.
        LabelID = CType(Tolerance_Segment_LabelID.Clone(), Short())
        ReDim TolerancesFields(MaxLabelCount)
        TolerancesFields = CType(Tolerance_ConsideredFeature_UpperSize_Fields.Clone(), PCDLRN.ENUM_FIELD_TYPES())

        Dim iRefIDs As Short = 0
        Dim iSegments As Short = 0
        Dim iSizeValues As Short = 0
        Dim strFieldIndex As String
        Dim iSegmentType As Short
        Dim strSizeDataType As String
        Dim j As Short

        ' A negative count ends the method after only the log message. A count of zero is allowed
        ' and simply leaves the per-reference loops below with nothing to do.
        iRefIDs = CType(DmisCmd.get_GetDataTypeCount(PCDLRN.ENUM_FIELD_TYPES.REF_ID), Short)
        If iRefIDs < 0 Then
            Exit Sub
        End If
        ' Only segment 1 has its type inspected, and that type alone decides whether size rows
        ' exist.
        strFieldIndex = "SEG=1"
        iSegments = CType(DmisCmd.get_GetDataTypeCount(PCDLRN.ENUM_FIELD_TYPES.SEGMENT_TOGGLE), Short)
        If iSegments < 0 Then
            Exit Sub
        End If

        ' CurrID and CurrDescription are class-level and refreshed only for a command with a
        ' non-empty ID, so a command without one leaves the previous values in place. objMissing
        ' is Nothing, which & turns into an empty string.
        If DmisCmd.ID <> "" Then
            CurrID = CStr(DmisCmd.ID) & objMissing
            CurrDescription = CreateDescriptionString(DmisCmd)
        End If

        ' Segment types 3 through 8 read the UPPER_SIZE count. For any other type, such as 2 or 9,
        ' iSizeValues stays 0 and the size rows below are skipped.
        iSegmentType = CType(DmisCmd.get_GetFieldValueEx(PCDLRN.ENUM_FIELD_TYPES.SEGMENT_TYPE, 1, strFieldIndex), Short)

        'If Segment1 type is NOT Datum Feature
        If iSegmentType > 2 And iSegmentType < 9 Then
            iSizeValues = CType(DmisCmd.get_GetDataTypeCount(PCDLRN.ENUM_FIELD_TYPES.UPPER_SIZE), Short)
        End If

        Dim i As Short
        Dim strDataID As String
        Dim strSizeFieldID As String
        Dim iCount As Short
        Dim strShowType As String
        Dim iDatumSize As Short
        Dim iDataCount As Short

        ' Size and datum size rows are written only when the command has at least one segment.
        ' With zero segments the segment loop further down also runs no passes, so only the log
        ' message results.
        If 0 < iSegments Then
            If 0 < iSizeValues Then
                If ToExcel Then
                    WriteExcelToleranceHeader(DmisCmd, bSingleHeader, 14, Inst)
                Else
                    WriteCSVToleranceHeader(DmisCmd, bSingleHeader, 14, Inst)
                End If

                ' Each size value i produces two rows, upper then lower, with "SIZE" as the field
                ' index. i is passed both as the row number and as the value index.
                For i = 1 To iSizeValues
                    'write Nominal size
                    strFieldIndex = "SIZE"
                    ReDim TolerancesFields(MaxLabelCount)
                    TolerancesFields = CType(Tolerance_ConsideredFeature_UpperSize_Fields.Clone(), PCDLRN.ENUM_FIELD_TYPES())
                    strSizeFieldID = "SIZE_UPPER"
                    ' ASME commands read the upper size under "UAME" and ISO commands under
                    ' "UPPER". The "SIZE_UPPER" default set just above is replaced in both
                    ' branches.
                    If DmisCmd.Type = PCDLRN.OBTYPE.ASME_TOLERANCE_COMMAND Then
                        strSizeFieldID = "UAME"
                    Else
                        strSizeFieldID = "UPPER"
                    End If

                    If ToExcel Then
                        WriteExcelGeoTolSizeValues(DmisCmd, i, 14, MaxLabelCount, LabelID, TolerancesFields, i, strFieldIndex, strSizeFieldID)
                    Else
                        WriteCSVGeoTolSizeValues(DmisCmd, i, 14, MaxLabelCount, LabelID, TolerancesFields, i, strFieldIndex, strSizeFieldID)
                    End If

                    ReDim TolerancesFields(MaxLabelCount)
                    ' The row layout matches the upper row but uses the lower-size field table.
                    ' ASME reads "Local_Size" and ISO reads "LOWER".
                    TolerancesFields = CType(Tolerance_ConsideredFeature_LowerSize_Fields.Clone(), PCDLRN.ENUM_FIELD_TYPES())
                    strSizeFieldID = "SIZE_LOWER"
                    If DmisCmd.Type = PCDLRN.OBTYPE.ASME_TOLERANCE_COMMAND Then
                        strSizeFieldID = "Local_Size"
                    Else
                        strSizeFieldID = "LOWER"
                    End If

                    If ToExcel Then
                        WriteExcelGeoTolSizeValues(DmisCmd, i, 14, MaxLabelCount, LabelID, TolerancesFields, i, strFieldIndex, strSizeFieldID)
                    Else
                        WriteCSVGeoTolSizeValues(DmisCmd, i, 14, MaxLabelCount, LabelID, TolerancesFields, i, strFieldIndex, strSizeFieldID)
                    End If

                Next
            End If

            ' Datum feature sizes are counted unless the DATUMSIZE show option reads "NO".
            ' Otherwise iDatumSize keeps its default of 0 and the datum block is skipped.
            strShowType = CStr(DmisCmd.get_GetFieldValueEx(PCDLRN.ENUM_FIELD_TYPES.SHOW_OPTIONS, 0, "DATUMSIZE"))
            If strShowType <> "NO" Then
                'Retrieve datum Feature size count
                iDatumSize = CType(DmisCmd.get_GetDataTypeCount(PCDLRN.ENUM_FIELD_TYPES.DATUM_FOS_FEATNAME), Short)
            End If

            'Write the Data Values of the datum feature size
            If iDatumSize > 0 Then
                'Write the Table Header
                If ToExcel Then
                    WriteExcelToleranceHeader(DmisCmd, bSingleHeader, 14, Inst)
                Else
                    WriteCSVToleranceHeader(DmisCmd, bSingleHeader, 14, Inst)
                End If

                ' Unlike the size rows, the datum rows pass "DATUMSIZE" as both field index and
                ' field ID, and iCount as both row number and value index.
                strFieldIndex = "SIZE"
                strSizeFieldID = "DATUMSIZE"

                'if show is PRI/SEC/TER datum Feature size
                ReDim TolerancesFields(MaxLabelCount)
                TolerancesFields = CType(Tolerance_DatumSize_Fields.Clone(), PCDLRN.ENUM_FIELD_TYPES())
                For iCount = 1 To iDatumSize
                    If ToExcel Then
                        WriteExcelGeoTolSizeValues(DmisCmd, iCount, 14, MaxLabelCount, LabelID, TolerancesFields, iCount, strSizeFieldID, strSizeFieldID)
                    Else
                        WriteCSVGeoTolSizeValues(DmisCmd, iCount, 14, MaxLabelCount, LabelID, TolerancesFields, iCount, strSizeFieldID, strSizeFieldID)
                    End If
                Next

            End If
        End If

        i = 0
        For i = 1 To iSegments
            ' Each segment is addressed through a "SEG=n" field index. Its SUMMARY_AXIS count
            ' picks one of the two layouts below.
            strFieldIndex = ("SEG=" & CStr(i))
            iDataCount = 0

            iDataCount = CType(DmisCmd.get_GetDataTypeCountEx(PCDLRN.ENUM_FIELD_TYPES.SUMMARY_AXIS, strFieldIndex), Short)

            'if no summary
            If iDataCount = 0 Then

                ReDim TolerancesFields(MaxLabelCount)
                TolerancesFields = CType(Tolerance_Segment_Fields.Clone(), PCDLRN.ENUM_FIELD_TYPES())
                ' Without summary axes, each reference ID gets its own header followed by one
                ' segment row, with j as both row and value index.
                For j = 1 To iRefIDs
                    If ToExcel Then
                        WriteExcelToleranceHeader(DmisCmd, bSingleHeader, 14, Inst)
                        WriteExcelToleranceValues(DmisCmd, j, 14, MaxLabelCount, LabelID, TolerancesFields, j, strFieldIndex, strFieldIndex)
                    Else
                        WriteCSVToleranceHeader(DmisCmd, bSingleHeader, 14, Inst)
                        WriteCSVToleranceValues(DmisCmd, j, 14, MaxLabelCount, LabelID, TolerancesFields, j, strFieldIndex, strFieldIndex)
                    End If
                Next
                ' Continue For moves on to the next segment, so the summary rows below are skipped
                ' for a segment without summary axes.
                Continue For
            End If

            ' With summary axes, one header opens the segment. Then iRefIDs blocks of iDataCount
            ' summary rows follow, each block closed by one segment row.
            If ToExcel Then
                WriteExcelToleranceHeader(DmisCmd, bSingleHeader, 14, Inst)
            Else
                WriteCSVToleranceHeader(DmisCmd, bSingleHeader, 14, Inst)
            End If

            Dim iSegmentIndex As Short
            iSegmentIndex = 0

            ' Row numbers run on across blocks: with iRefIDs = 2 and iDataCount = 3, j goes from 1
            ' to 6.
            For j = 1 To iRefIDs * iDataCount
                If ((j - 1) Mod iDataCount) = 0 Then
                    ' The division is integer division on j - 1. With iDataCount = 3, j = 1 gives
                    ' 0/3 = 0 and j = 4 gives 3/3 = 1, so the summary index passed below is 1 for
                    ' rows 1-3 and 2 for rows 4-6.
                    iSegmentIndex = (j - 1) \ iDataCount
                End If

                ReDim TolerancesFields(MaxLabelCount)
                TolerancesFields = CType(Tolerance_Summary_Fields.Clone(), PCDLRN.ENUM_FIELD_TYPES())
                If ToExcel Then
                    WriteExcelGeoTolSummaryValues(DmisCmd, j, 14, MaxLabelCount, LabelID, TolerancesFields, CShort(iSegmentIndex + 1), strFieldIndex, strFieldIndex)
                Else
                    WriteCSVGeoTolSummaryValues(DmisCmd, j, 14, MaxLabelCount, LabelID, TolerancesFields, CShort(iSegmentIndex + 1), strFieldIndex, strFieldIndex)
                End If


                'Write normal tolerance Segment's details in Summaries
                If (j Mod iDataCount) = 0 Then
                    Dim k As Short
                    ' j is an exact multiple of iDataCount here, so k is the block number: j = 3
                    ' gives k = 1 and j = 6 gives k = 2. Each reference's segment row therefore
                    ' follows its own summary rows, with k as both row and value index.
                    k = j / iDataCount
                    ReDim TolerancesFields(MaxLabelCount)
                    TolerancesFields = CType(Tolerance_Segment_Fields.Clone(), PCDLRN.ENUM_FIELD_TYPES())
                    If ToExcel Then
                        WriteExcelToleranceValues(DmisCmd, k, 14, MaxLabelCount, LabelID, TolerancesFields, k, strFieldIndex, strFieldIndex)
                    Else
                        WriteCSVToleranceValues(DmisCmd, k, 14, MaxLabelCount, LabelID, TolerancesFields, k, strFieldIndex, strFieldIndex)
                    End If

                End If
            Next
        Next

    End Sub

    ''' <summary>
    ''' Writes one table for each dimension table type enabled on a feature control frame. Bilateral
    ''' profile dimensions switch to a separate field array for their rows.
    ''' </summary>
    Public Sub WriteFCF(ByRef ToExcel As Boolean, ByRef DmisCmd As PCDLRN.Command, ByRef bSingleHeader As Boolean, Optional ByRef Inst As Object = 0)
        Dim objMissing As New Object
        Dim iRowCount As Short
        Dim ColumnCount As Short
        Dim LabelID() As Short = Nothing
        Dim FCFFields() As PCDLRN.ENUM_FIELD_TYPES = Nothing
        Dim FCFBilateralFields() As PCDLRN.ENUM_FIELD_TYPES = Nothing
        Dim MaxLabelCount As Short
        Dim BilateralMaxLabelCount As Short
        Dim Count As Short
        Dim i As Short
        Dim DimCount As Short
        Dim k As Short

        objMissing = Nothing
        iRowCount = 14

        If DmisCmd.Type <> PCDLRN.OBTYPE.FEATURE_CONTROL_FRAME Then
            Exit Sub
        End If

        ' In single-header or all-fields mode, every table uses FULL_LabelID, bound 19 and 12
        ' columns. Otherwise each case below sets its own label array, field array, bound and
        ' column count.
        If bSingleHeader = True Or bAllFieldsLabel = True Then
            'Initialize multi dimensional array sizes
            MaxLabelCount = 19
            BilateralMaxLabelCount = 19
            ReDim LabelID(MaxLabelCount)
            LabelID = CType(FULL_LabelID.Clone(), Short())
            ReDim FCFFields(MaxLabelCount)
            ReDim FCFBilateralFields(BilateralMaxLabelCount)
        End If

        'Write only Frame Data for each Dimensioning
        Count = 0
        ' ArrFCFDataType is read at indices 0 to 8, and ArrFCFCountDataType is later read with the
        ' same index, so the two arrays run in parallel. A type counts as enabled when the
        ' command's RPT_DIMENSION_TABLES value for it is 1. With no type enabled, nothing is
        ' logged or written.
        For i = 0 To 8
            If DmisCmd(PCDLRN.ENUM_FIELD_TYPES.RPT_DIMENSION_TABLES, ArrFCFDataType(i)) = 1 Then
                Count = Count + 1
            End If
        Next
        If Count = 0 Then
            Exit Sub
        End If

        For i = 0 To 8
            ' checkBilateral is reset for each type, so only cases 9 and 10 turn on the bilateral
            ' branch. isBilateralDType keeps its last value, but its test only matters while
            ' checkBilateral is True.
            checkBilateral = False
            If DmisCmd(PCDLRN.ENUM_FIELD_TYPES.RPT_DIMENSION_TABLES, ArrFCFDataType(i)) = 1 Then
                ' Types are matched by their value, not by their position in ArrFCFDataType. In
                ' per-type mode each type gets its own column count, from 3 for type 1 up to 11
                ' for type 10.
                Select Case ArrFCFDataType(i)
                    '->LeaderSegment1AxisUnilateralProppert
                    Case 1
                        If bSingleHeader = True Or bAllFieldsLabel = True Then
                            ColumnCount = 12
                            ReDim FCFFields(MaxLabelCount)
                            ' In this mode LabelID and MaxLabelCount keep the full values set
                            ' before the loop, and only the field table changes.
                            FCFFields = CType(LS_Fields.Clone(), PCDLRN.ENUM_FIELD_TYPES())
                        Else
                            ColumnCount = 3

                            ' MaxLabelCount is reassigned in every per-type case, because the
                            ' value left over may come from another type's case.
                            MaxLabelCount = 9
                            ReDim LabelID(MaxLabelCount)
                            ReDim FCFFields(MaxLabelCount)
                            LabelID = CType(FCF_LS_LabelID.Clone(), Short())
                            FCFFields = CType(FCF_LS_Fields.Clone(), PCDLRN.ENUM_FIELD_TYPES())
                        End If

                        '->LeaderSegment2part1
                    Case 2
                        If bSingleHeader = True Or bAllFieldsLabel = True Then
                            ColumnCount = 12
                            ReDim FCFFields(MaxLabelCount)
                            FCFFields = CType(L2P_Fields.Clone(), PCDLRN.ENUM_FIELD_TYPES())
                        Else
                            ColumnCount = 4
                            MaxLabelCount = 8

                            ReDim LabelID(MaxLabelCount)
                            ReDim FCFFields(MaxLabelCount)

                            ' Types 2 and 3 share FCF_LP_LabelID and bound 8, but differ in field
                            ' table and column count.
                            LabelID = CType(FCF_LP_LabelID.Clone(), Short())
                            FCFFields = CType(FCF_L2P_Fields.Clone(), PCDLRN.ENUM_FIELD_TYPES())
                        End If

                        '->LeaderSegment3part1
                    Case 3
                        If bSingleHeader = True Or bAllFieldsLabel = True Then
                            ColumnCount = 12
                            ReDim FCFFields(MaxLabelCount)
                            FCFFields = CType(L3P_Fields.Clone(), PCDLRN.ENUM_FIELD_TYPES())
                        Else
                            ColumnCount = 5
                            MaxLabelCount = 8

                            ReDim LabelID(MaxLabelCount)
                            ReDim FCFFields(MaxLabelCount)

                            LabelID = CType(FCF_LP_LabelID.Clone(), Short())
                            FCFFields = CType(FCF_L3P_Fields.Clone(), PCDLRN.ENUM_FIELD_TYPES())
                        End If

                        '->DatumSegment
                    Case 4
                        If bSingleHeader = True Or bAllFieldsLabel = True Then
                            ColumnCount = 12
                            ReDim FCFFields(MaxLabelCount)
                            FCFFields = CType(DS_Fields.Clone(), PCDLRN.ENUM_FIELD_TYPES())
                        Else
                            ColumnCount = 6
                            MaxLabelCount = 8

                            ReDim LabelID(MaxLabelCount)
                            ReDim FCFFields(MaxLabelCount)

                            LabelID = CType(FCF_DS_LabelID.Clone(), Short())
                            FCFFields = CType(FCF_DS_Fields.Clone(), PCDLRN.ENUM_FIELD_TYPES())
                        End If

                        '->StateSegment
                    Case 5
                        If bSingleHeader = True Or bAllFieldsLabel = True Then
                            ColumnCount = 12
                            ReDim FCFFields(MaxLabelCount)
                            FCFFields = CType(S_Fields.Clone(), PCDLRN.ENUM_FIELD_TYPES())
                        Else
                            ColumnCount = 7
                            MaxLabelCount = 5

                            ReDim LabelID(MaxLabelCount)
                            ReDim FCFFields(MaxLabelCount)

                            LabelID = CType(FCF_S_LabelID.Clone(), Short())
                            FCFFields = CType(FCF_S_Fields.Clone(), PCDLRN.ENUM_FIELD_TYPES())
                        End If

                        '->LeaderSegment2OtherSymbolProperty
                    Case 7
                        If bSingleHeader = True Or bAllFieldsLabel = True Then
                            ColumnCount = 12
                            ReDim FCFFields(MaxLabelCount)
                            FCFFields = CType(L2O_Fields.Clone(), PCDLRN.ENUM_FIELD_TYPES())
                        Else
                            ColumnCount = 8
                            MaxLabelCount = 7

                            ReDim LabelID(MaxLabelCount)
                            ReDim FCFFields(MaxLabelCount)

                            ' Types 7 and 8 likewise share FCF_LO_LabelID and bound 7.
                            LabelID = CType(FCF_LO_LabelID.Clone(), Short())
                            FCFFields = CType(FCF_L2O_Fields.Clone(), PCDLRN.ENUM_FIELD_TYPES())
                        End If

                        '->LeaderSegment3OtherSymbolProperty
                    Case 8
                        If bSingleHeader = True Or bAllFieldsLabel = True Then
                            ColumnCount = 12
                            ReDim FCFFields(MaxLabelCount)
                            FCFFields = CType(L3O_Fields.Clone(), PCDLRN.ENUM_FIELD_TYPES())
                        Else
                            ColumnCount = 9
                            MaxLabelCount = 7

                            ReDim LabelID(MaxLabelCount)
                            ReDim FCFFields(MaxLabelCount)

                            LabelID = CType(FCF_LO_LabelID.Clone(), Short())
                            FCFFields = CType(FCF_L3O_Fields.Clone(), PCDLRN.ENUM_FIELD_TYPES())
                        End If

                        '->LeaderSegment2BilateralProperty
                    Case 9
                        If bSingleHeader = True Or bAllFieldsLabel = True Then
                            ColumnCount = 12
                            ReDim FCFFields(MaxLabelCount)
                            ' Bilateral types also load a second field table. In per-type mode its
                            ' bound is 7 against 5 for the normal table, which is why bilateral
                            ' rows pass BilateralMaxLabelCount.
                            FCFFields = CType(L2B_Fields.Clone(), PCDLRN.ENUM_FIELD_TYPES())
                            ReDim FCFBilateralFields(BilateralMaxLabelCount)
                            FCFBilateralFields = CType(L2B_Fields_Bilateral.Clone(), PCDLRN.ENUM_FIELD_TYPES())
                        Else
                            ColumnCount = 10
                            MaxLabelCount = 5

                            ReDim LabelID(MaxLabelCount)
                            ReDim FCFFields(MaxLabelCount)

                            LabelID = CType(FCF_LB_LabelID.Clone(), Short())
                            FCFFields = CType(FCF_L2B_Fields.Clone(), PCDLRN.ENUM_FIELD_TYPES())

                            BilateralMaxLabelCount = 7
                            ReDim FCFBilateralFields(BilateralMaxLabelCount)
                            FCFBilateralFields = CType(FCF_L2B_Fields_Bilateral.Clone(), PCDLRN.ENUM_FIELD_TYPES())
                        End If
                        checkBilateral = True
                        isBilateralDType = PCDLRN.ENUM_FIELD_TYPES.LINE2_ISBILATERAL


                        '->LeaderSegment3BilateralProperty
                    Case 10
                        If bSingleHeader = True Or bAllFieldsLabel = True Then
                            ColumnCount = 12
                            ReDim FCFFields(MaxLabelCount)
                            FCFFields = CType(L3B_Fields.Clone(), PCDLRN.ENUM_FIELD_TYPES())
                            ReDim FCFBilateralFields(BilateralMaxLabelCount)
                            FCFBilateralFields = CType(L3B_Fields_Bilateral.Clone(), PCDLRN.ENUM_FIELD_TYPES())
                        Else
                            ColumnCount = 11
                            MaxLabelCount = 5

                            ReDim LabelID(MaxLabelCount)
                            ReDim FCFFields(MaxLabelCount)

                            LabelID = CType(FCF_LB_LabelID.Clone(), Short())
                            FCFFields = CType(FCF_L3B_Fields.Clone(), PCDLRN.ENUM_FIELD_TYPES())

                            BilateralMaxLabelCount = 7
                            ReDim FCFBilateralFields(BilateralMaxLabelCount)
                            FCFBilateralFields = CType(FCF_L3B_Fields_Bilateral.Clone(), PCDLRN.ENUM_FIELD_TYPES())
                        End If
                        checkBilateral = True
                        isBilateralDType = PCDLRN.ENUM_FIELD_TYPES.LINE3_ISBILATERAL
                End Select

                ' A message is logged once per enabled table, so one frame can add several
                ' identical entries.
                MessagesList.Items.Add((CStr(CStr(DmisCmd.ID) & " ") & DmisCmd.TypeDescription))
                MessagesList.SelectedIndex = MessagesList.Items.Count - 1

                If ToExcel Then
                    ' The header always gets False for its single-header argument, whatever
                    ' bSingleHeader holds.
                    WriteExcelDimensionHeader(DmisCmd, False, ColumnCount, Inst)
                Else
                    WriteCSVDimensionHeader(DmisCmd, False, ColumnCount, Inst)
                End If

                ' The count comes from the count field paired with this table type. A count of
                ' zero leaves a header with no rows under it.
                DimCount = CType(GetFcfFieldCount(DmisCmd, ArrFCFCountDataType(i)), Short)

                For k = 1 To DimCount
                    ' A row uses the bilateral table only when the type is bilateral, the
                    ' dimension's flag reads 1 and its profile form toggle reads 2. VB's And does
                    ' not short-circuit, so both command lookups run for every k, even for
                    ' non-bilateral types.
                    If checkBilateral And DmisCmd(isBilateralDType, k) = 1 And DmisCmd.GetToggleValue(PCDLRN.ENUM_FIELD_TYPES.PROFILE_FORM_TYPE, k) = 2 Then
                        If ToExcel Then
                            WriteExcelFCFValues(DmisCmd, k, ColumnCount, BilateralMaxLabelCount, LabelID, FCFBilateralFields)
                        Else
                            WriteCSVFCFValues(DmisCmd, k, ColumnCount, BilateralMaxLabelCount, LabelID, FCFBilateralFields)
                        End If
                    Else
                        If ToExcel Then
                            WriteExcelFCFValues(DmisCmd, k, ColumnCount, MaxLabelCount, LabelID, FCFFields)
                        Else
                            WriteCSVFCFValues(DmisCmd, k, ColumnCount, MaxLabelCount, LabelID, FCFFields)
                        End If
                    End If
                Next
            End If
        Next
    End Sub

End Class
