' Keeps the main form's grids in step with the characteristic and part data. The add, remove and
' modify batch methods first change myQdasData.CharacteristicsData and then mirror each item onto
' dgvCharacteristicsData. Rows are matched by UID, and for removal and modification also by the
' axis letters taken from the PcdId. Every batch and renumbering method locks the window, shows
' the wait cursor, progress bar and status text, and restores all of them in a Finally block.
' Option Compare Text makes every string "=" and "<>" here case-insensitive, including UID,
' column-name and file-number matches.
Option Compare Text

Imports PcdQdas_ObjectLibrary

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Removes the characteristic columns as well as the rows, so its dynamic key columns must be
    ''' rebuilt before rows are added again. Part data loses only its rows, and the sub-catalog grid
    ''' is left alone.
    ''' </summary>
    Public Sub RemoveAllItemsFromBothDataGrids()
        dgvCharacteristicsData.Rows.Clear()
        dgvCharacteristicsData.Columns.Clear()
        dgvPartData.Rows.Clear()
    End Sub
    ''' <summary>
    ''' Part and sub-catalog rows are kept with only their values blanked, while characteristic rows
    ''' are removed entirely.
    ''' </summary>
    Private Sub ClearDataGridView()
        ClearPartDataGridView()
        ClearCharacteristicDataGridView()
        ClearSubCatalogDataGridView()
    End Sub
    Private Sub ClearPartDataGridView()
        For Each row As DataGridViewRow In dgvPartData.Rows
            ' Column 1 holds the value and column 0 holds the key name, which
            ' ModifyItemsOnPartData matches on. Only the value and its error marker are reset, and
            ' the error counter is left unchanged.
            row.Cells(1).Value = ""
            row.Cells(1).ErrorText = ""
        Next
    End Sub
    Private Sub ClearCharacteristicDataGridView()
        dgvCharacteristicsData.Rows.Clear()
        dgvCharacteristicsData.Refresh()
    End Sub
    Private Sub ClearSubCatalogDataGridView()
        For Each row As DataGridViewRow In dgvSubCatalogData.Rows
            row.Cells(1).Value = ""
            row.Cells(1).ErrorText = ""
        Next
    End Sub


    ''' <summary>
    ''' Places the new row directly after the row whose UID equals chardata.LastUID. Because the
    ''' loop does not exit early, the last matching row wins: with UIDs A, B, B, C and LastUID B,
    ''' index becomes 2 and the row goes in at 3. With no match, index stays -1 and the row goes
    ''' first.
    ''' </summary>
    Public Sub AddNewCharacteristicDataToRows(ByVal chardata As classCharacteristicData)
        Dim index As Integer = -1

        For Each CharRow As DataGridViewRow In dgvCharacteristicsData.Rows
            If CharRow.Cells("UID").Value.ToString() = chardata.LastUID Then
                index = CharRow.Index
            End If
        Next

        ' Inserts one empty row at the computed position, which is then fetched by the same index
        ' so its cells can be filled.
        dgvCharacteristicsData.Rows.Insert(index + 1, 1)
        Dim NewRow As DataGridViewRow = dgvCharacteristicsData.Rows(index + 1)
        ' The CmdTypePicture cell is an ImageCell (the column's template), so the CType below can
        ' read its SortType.
        With NewRow
            .Cells("CmdCounter").Value = chardata.CmdCounter
            .Cells("UID").Value = chardata.UID
            .Cells("CmdTypePicture").Value = ConvertCmdTypeToPicture(chardata.CmdType, CType(.Cells("CmdTypePicture"), ImageCell).SortType)
            .Cells("PcdId").Value = chardata.PcdId
            .Cells("Nominal").Value = chardata.Nominal
            .Cells("UTol").Value = chardata.UTol
            .Cells("LTol").Value = chardata.LTol
            .Cells("FileNumber").Value = chardata.FileNumber
            .Cells("OrderInFile").Value = chardata.OrderInFile
            ' The row carries its data object, so code holding a row can reach the full
            ' characteristic.
            .Tag = chardata
        End With

        'Fill all rest of the columns that are dynamic!
        Dim Index2 As Integer = 0
        ' Every cell is visited, fixed columns included. Index2 is incremented once per cell, so
        ' it tracks the same column as cell.ColumnIndex and is used for the header lookup below.
        For Each cell As DataGridViewCell In NewRow.Cells
            If dgvCharacteristicsData.Columns(cell.ColumnIndex).Name = "K2001" Then
                ' In VB a Nothing string compares equal to "", so a missing or empty K2001 falls
                ' back to the PcdId.
                If chardata.K2001 IsNot Nothing And chardata.K2001 <> "" Then
                    cell.Value = chardata.K2001
                Else
                    cell.Value = chardata.PcdId
                End If
            End If
            If dgvCharacteristicsData.Columns(cell.ColumnIndex).Name = "K2002" Then
                If chardata.K2002 IsNot Nothing And chardata.K2002 <> "" Then
                    cell.Value = chardata.K2002
                Else
                    ' Builds a dotted name from the PcdId and the feature parts filled in from the
                    ' left. For example, PcdId "DIST1" with only Feat1 "X" gives "DIST1.X". If
                    ' Feat1 is empty, or a later part is set while an earlier one is empty, no
                    ' branch matches and the cell stays empty.
                    If chardata.Feat1 <> "" And chardata.Feat2 <> "" And chardata.Feat3 <> "" Then
                        cell.Value = chardata.PcdId & "." & chardata.Feat1 & "." & chardata.Feat2 & "." & chardata.Feat3
                    ElseIf chardata.Feat1 <> "" And chardata.Feat2 <> "" And chardata.Feat3 = "" Then
                        cell.Value = chardata.PcdId & "." & chardata.Feat1 & "." & chardata.Feat2
                    ElseIf chardata.Feat1 <> "" And chardata.Feat2 = "" And chardata.Feat3 = "" Then
                        cell.Value = chardata.PcdId & "." & chardata.Feat1
                    End If
                End If
            End If
            If dgvCharacteristicsData.Columns(cell.ColumnIndex).Name = "K2004" Then
                ' Reads the language-specific predefined-values file for K2004 each time this
                ' column is met and takes its first entry. The cell shows "value | description".
                Dim deffield As classDefinedFieldContent = CollectionDefinedFieldContents.XmlDeserializeDefinedFieldContents(gPredefinedValuesFolder & "\K2004." & gsLanguage & ".xml")(0)
                cell.Value = deffield.Value.ToString & " | " & deffield.Description
            End If
            If dgvCharacteristicsData.Columns(cell.ColumnIndex).Name = "K2005" Then
                cell.Value = chardata.K2005
            End If
            If dgvCharacteristicsData.Columns(cell.ColumnIndex).Name = "K2009" Then
                cell.Value = getK2009(chardata.CmdType, "")
            End If
            If dgvCharacteristicsData.Columns(cell.ColumnIndex).Name = "K2022" Then
                cell.Value = chardata.K2022
            End If
            If dgvCharacteristicsData.Columns(cell.ColumnIndex).Name = "K2404" Then
                cell.Value = chardata.K2404
            End If
            If dgvCharacteristicsData.Columns(cell.ColumnIndex).Name = "K2101" Then
                cell.Value = chardata.Nominal
            End If
            If dgvCharacteristicsData.Columns(cell.ColumnIndex).Name = "K2110" Then
                ' The lower limit is Nominal plus LTol, so LTol carries its own sign: Nominal 10
                ' and LTol -0.05 give 9.95. It is formatted by fctFormatDoubleAsString with K2022
                ' converted to an integer, and CDbl parses the strings with the current culture.
                cell.Value = fctFormatDoubleAsString(CDbl(chardata.Nominal) + CDbl(chardata.LTol), CInt(chardata.K2022))
            End If
            If dgvCharacteristicsData.Columns(cell.ColumnIndex).Name = "K2111" Then
                ' The upper limit mirrors K2110: Nominal 10 and UTol 0.05 give 10.05.
                cell.Value = fctFormatDoubleAsString(CDbl(chardata.Nominal) + CDbl(chardata.UTol), CInt(chardata.K2022))
            End If
            If dgvCharacteristicsData.Columns(cell.ColumnIndex).Name = "K2112" Then
                cell.Value = chardata.LTol
            End If
            If dgvCharacteristicsData.Columns(cell.ColumnIndex).Name = "K2113" Then
                cell.Value = chardata.UTol
            End If
            If dgvCharacteristicsData.Columns(cell.ColumnIndex).Name = "K2120" Then
                cell.Value = SelectTypeOfLimit(chardata.CmdType)
            End If
            If dgvCharacteristicsData.Columns(cell.ColumnIndex).Name = "K2121" Then
                ' Unlike K2004, the default taken from this file is its second entry (index 1).
                Dim deffield As classDefinedFieldContent = CollectionDefinedFieldContents.XmlDeserializeDefinedFieldContents(gPredefinedValuesFolder & "\K2121." & gsLanguage & ".xml")(1)
                cell.Value = deffield.Value.ToString & " | " & deffield.Description
            End If
            If dgvCharacteristicsData.Columns(cell.ColumnIndex).Name = "K2142" Then
                cell.Value = chardata.K2142
            End If
            If dgvCharacteristicsData.Columns(cell.ColumnIndex).Name = "K2213" Then
                cell.Value = chardata.Nominal
            End If

            ' Looks the column's header text up in the key list, so each column header must be a
            ' key name, the fixed columns included.
            Dim mandatorykeyfield As classKeyField = gMyKeyList.Search(dgvCharacteristicsData.Columns(Index2).HeaderText)
            ' WhereFrom holds the enum member's name as a string, so it is compared with
            ' ToString(). Only mandatory keys supplied from the configuration are checked.
            If mandatorykeyfield.Mandatory = True And (mandatorykeyfield.WhereFrom = classKeyField.EnumWhereFromValues.QDAS_CFG.ToString()) Then
                ' FormattedValue is tested, so a cell whose displayed text is blank counts as
                ' missing. Each such cell adds one error and refreshes the status-bar counter at
                ' once.
                If cell.FormattedValue.ToString().Trim() = "" Then
                    cell.ErrorText = gRM.GetString("sMandatoryField")
                    Call IncreaseErrorCount()
                    Call UpdateErrorCounterOnStatusbar()
                End If
            End If
            Index2 = Index2 + 1
        Next
    End Sub

    ''' <summary>
    ''' UID alone is not enough to identify a row: rows sharing a UID are told apart by the axis
    ''' letters that GetAxisLetterStringFromPcdId extracts from each PcdId under the item's
    ''' FromFCFCommand setting.
    ''' </summary>
    Private Sub RemoveCharacteristicDataFromRows(ByVal charData As classCharacteristicData)
        For Each row As DataGridViewRow In dgvCharacteristicsData.Rows
            If row.Cells("UID").Value = charData.UID _
                And GetAxisLetterStringFromPcdId(row.Cells("PcdID").Value.ToString(), charData.FromFCFCommand) = GetAxisLetterStringFromPcdId(charData.PcdId, charData.FromFCFCommand) Then
                dgvCharacteristicsData.Rows.Remove(row)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Uses the same UID-plus-axis match as removal. PcdId, tolerances, file placement, K2001 and
    ''' K2002 are always overwritten. Optional K columns are written only when the grid has that
    ''' column and the data value is not Nothing, so an unset value leaves the displayed one in
    ''' place. CmdCounter, UID and the picture are not touched.
    ''' </summary>
    Private Sub ModifyCharacteristicDataOnRows(ByVal charData As classCharacteristicData)
        For Each row As DataGridViewRow In dgvCharacteristicsData.Rows
            If row.Cells("UID").Value = charData.UID _
                And GetAxisLetterStringFromPcdId(row.Cells("PcdID").Value.ToString(), charData.FromFCFCommand) = GetAxisLetterStringFromPcdId(charData.PcdId, charData.FromFCFCommand) Then
                row.Cells("PcdID").Value = charData.PcdId
                row.Cells("Nominal").Value = charData.Nominal
                row.Cells("UTol").Value = charData.UTol
                row.Cells("LTol").Value = charData.LTol
                row.Cells("FileNumber").Value = charData.FileNumber
                row.Cells("OrderInFile").Value = charData.OrderInFile
                row.Cells("K2001").Value = charData.K2001
                row.Cells("K2002").Value = charData.K2002
                If dgvCharacteristicsData.Columns.Contains("K2101") And charData.K2101 IsNot Nothing Then
                    row.Cells("K2101").Value = charData.K2101
                End If
                If dgvCharacteristicsData.Columns.Contains("K2110") And charData.K2110 IsNot Nothing Then
                    row.Cells("K2110").Value = charData.K2110
                End If
                If dgvCharacteristicsData.Columns.Contains("K2111") And charData.K2111 IsNot Nothing Then
                    row.Cells("K2111").Value = charData.K2111
                End If
                If dgvCharacteristicsData.Columns.Contains("K2112") And charData.K2112 IsNot Nothing Then
                    row.Cells("K2112").Value = charData.K2112
                End If
                If dgvCharacteristicsData.Columns.Contains("K2113") And charData.K2113 IsNot Nothing Then
                    row.Cells("K2113").Value = charData.K2113
                End If
                If dgvCharacteristicsData.Columns.Contains("K2213") And charData.K2213 IsNot Nothing Then
                    row.Cells("K2213").Value = charData.K2213
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Renumbers CmdCounter as 1..n in the grid's current row order, for example after sorting.
    ''' Only the grid cells are written here.
    ''' </summary>
    Public Sub UpdateCmdCounterForRows()
        Try
            ' The Finally block undoes this lock, the cursor, the progress bar and the status text
            ' even when the loop throws.
            LockDownMainWindow()
            Me.Cursor = Cursors.WaitCursor

            MyProgressBar.Maximum = dgvCharacteristicsData.Rows.Count
            MyProgressBar.Value = 0
            MyProgressBar.Visible = True

            Call UpdateStatusMessage(gRM.GetString("sResortingCmdCounterOfCharData") & "...")


            Dim Index As Integer = 0

            For Each row As DataGridViewRow In dgvCharacteristicsData.Rows
                MyProgressBar.Value = MyProgressBar.Value + 1
                ' Percentage of rows done: with 4 rows the status shows 25, 50, 75 and then 100
                ' percent. An empty grid skips the loop, so there is no division by zero.
                Dim progress As Integer = CInt(MyProgressBar.Value / MyProgressBar.Maximum * 100)
                Call UpdateStatusMessage(gRM.GetString("sResortingCmdCounterOfCharData") & " (" & progress.ToString() & "%)...")

                Index = Index + 1
                row.Cells("CmdCounter").Value = Index
            Next

        Finally
            Call UpdateStatusMessage("")
            MyProgressBar.Value = 0
            MyProgressBar.Visible = False

            Me.Cursor = Cursors.Default
            UnlockMainWindow()
        End Try

    End Sub

    ''' <summary>
    ''' For each distinct file number, walks all rows and numbers the matching ones 1.. in grid
    ''' order. File numbers 1, 2, 1, 2 give OrderInFile 1, 1, 2, 2. Cost is file count times row
    ''' count.
    ''' </summary>
    Public Sub UpdateOrderInFileForFileNumberAllInDataGridView()

        Try
            LockDownMainWindow()
            Me.Cursor = Cursors.WaitCursor

            Call UpdateStatusMessage(gRM.GetString("sResortingOrderInFileOfCharData") & "...")

            Dim FileNums As List(Of String) = GetStringListOnColumn("FileNumber", dgvCharacteristicsData)

            For Each FileNum As String In FileNums
                ' The progress bar restarts for every file number, so it shows progress within one
                ' pass rather than overall.
                MyProgressBar.Maximum = dgvCharacteristicsData.Rows.Count
                MyProgressBar.Value = 0
                MyProgressBar.Visible = True

                Dim Index As Integer = 0

                For Each row As DataGridViewRow In dgvCharacteristicsData.Rows
                    MyProgressBar.Value = MyProgressBar.Value + 1
                    Dim progress As Integer = CInt(MyProgressBar.Value / MyProgressBar.Maximum * 100)
                    Call UpdateStatusMessage(gRM.GetString("sResortingOrderInFileOfCharData") & " (" & progress.ToString() & "%)...")

                    If row.Cells("FileNumber").Value.ToString() = FileNum Then
                        Index = Index + 1

                        row.Cells("OrderInFile").Value = Index
                    End If
                Next

                Call UpdateStatusMessage("")
                MyProgressBar.Value = 0
                MyProgressBar.Visible = False
            Next

        Finally
            Call UpdateStatusMessage("")
            MyProgressBar.Value = 0
            MyProgressBar.Visible = False

            Me.Cursor = Cursors.Default
            UnlockMainWindow()
        End Try

    End Sub

    ''' <summary>
    ''' Linear search. Under Option Compare Text the match ignores case, so "abc" is found in a list
    ''' holding "ABC".
    ''' </summary>
    Private Function StringExistInStringList(ByVal str As String, ByVal stringList As List(Of String)) As Boolean
        For Each st As String In stringList
            If st = str Then
                Return True
            End If
        Next

        Return False
    End Function

    ''' <summary>
    ''' Returns the distinct displayed texts of the column in first-seen order, skipping cells whose
    ''' FormattedValue is Nothing. Values 1, 2, 1 give {"1", "2"}.
    ''' </summary>
    Private Function GetStringListOnColumn(ByVal columnName As String, ByVal dgv As DataGridView) As List(Of String)
        Dim FileList As New List(Of String)

        For Each row As DataGridViewRow In dgv.Rows
            If row.Cells(columnName).FormattedValue IsNot Nothing Then
                Dim name As String = row.Cells(columnName).FormattedValue.ToString()
                If Not StringExistInStringList(name, FileList) Then
                    FileList.Add(name)
                End If
            End If
        Next

        Return FileList
    End Function


    ''' <summary>
    ''' Processes items in the given order, so an item whose LastUID is the UID of an earlier item
    ''' in the same batch is placed after that item's new row.
    ''' </summary>
    Public Sub AddNewItemsToCharacteristicDataList(ByVal addedItems As CollectionCharacteristicsData)
        Try
            LockDownMainWindow()
            Me.Cursor = Cursors.WaitCursor

            MyProgressBar.Maximum = addedItems.Count
            MyProgressBar.Value = 0
            MyProgressBar.Visible = True

            Call UpdateStatusMessage(gRM.GetString("sAddingCharData") & "...")


            For i As Integer = 0 To addedItems.Count - 1
                MyProgressBar.Value = MyProgressBar.Value + 1
                Dim progress As Integer = CInt(MyProgressBar.Value / MyProgressBar.Maximum * 100)
                Call UpdateStatusMessage(gRM.GetString("sAddingCharData") & " (" & progress.ToString() & "%)...")

                Dim chardata As classCharacteristicData = addedItems(i)
                ' The counter is taken before Insert, so with 5 existing items the first added
                ' item gets 5 and the next gets 6.
                chardata.CmdCounter = myQdasData.CharacteristicsData.Count
                myQdasData.CharacteristicsData.Insert(chardata)

                ' The data list is updated before the grid row is created, keeping both in step
                ' item by item.
                AddNewCharacteristicDataToRows(chardata)
            Next

            ' An empty batch leaves the dirty flag unchanged.
            If addedItems.Count > 0 Then
                SetFileDirty(True)
            End If

        Finally
            Call UpdateStatusMessage("")
            MyProgressBar.Value = 0
            MyProgressBar.Visible = False

            Me.Cursor = Cursors.Default
            UnlockMainWindow()
        End Try

    End Sub

    ''' <summary>
    ''' Each item is removed from the data list first and then from the grid, using the
    ''' UID-plus-axis match.
    ''' </summary>
    Public Sub RemoveItemsFromCharacteristicDataList(ByVal removedItems As CollectionCharacteristicsData)
        Try
            LockDownMainWindow()
            Me.Cursor = Cursors.WaitCursor

            MyProgressBar.Maximum = removedItems.Count
            MyProgressBar.Value = 0
            MyProgressBar.Visible = True

            Call UpdateStatusMessage(gRM.GetString("sRemovingCharData") & "...")


            For i As Integer = 0 To removedItems.Count - 1
                MyProgressBar.Value = MyProgressBar.Value + 1
                Dim progress As Integer = CInt(MyProgressBar.Value / MyProgressBar.Maximum * 100)
                Call UpdateStatusMessage(gRM.GetString("sRemovingCharData") & " (" & progress.ToString() & "%)...")

                Dim chardata As classCharacteristicData = removedItems(i)
                chardata.CmdCounter = myQdasData.CharacteristicsData.Count
                myQdasData.CharacteristicsData.Remove(chardata)

                RemoveCharacteristicDataFromRows(chardata)
            Next

            If removedItems.Count > 0 Then
                SetFileDirty(True)
            End If

        Finally
            Call UpdateStatusMessage("")
            MyProgressBar.Value = 0
            MyProgressBar.Visible = False

            Me.Cursor = Cursors.Default
            UnlockMainWindow()
        End Try

    End Sub

    ''' <summary>
    ''' Applies each incoming item to the stored item found by CheckForExistingCharData. Items with
    ''' no stored match are skipped silently, and the dirty flag is still set for any non-empty
    ''' batch.
    ''' </summary>
    Public Sub ModifyItemsOnCharacteristicDataList(ByVal modifiedItems As CollectionCharacteristicsData)
        Try
            LockDownMainWindow()
            Me.Cursor = Cursors.WaitCursor

            MyProgressBar.Maximum = modifiedItems.Count
            MyProgressBar.Value = 0
            MyProgressBar.Visible = True

            Call UpdateStatusMessage(gRM.GetString("sModifyingCharData") & "...")

            For i As Integer = 0 To modifiedItems.Count - 1
                MyProgressBar.Value = MyProgressBar.Value + 1
                Dim progress As Integer = CInt(MyProgressBar.Value / MyProgressBar.Maximum * 100)
                Call UpdateStatusMessage(gRM.GetString("sModifyingCharData") & " (" & progress.ToString() & "%)...")

                Dim chardata As classCharacteristicData = modifiedItems(i)

                '---- Modify item
                Dim tmpChardata As classCharacteristicData = CheckForExistingCharData(chardata, myQdasData.CharacteristicsData)
                If tmpChardata IsNot Nothing Then
                    ' A changed base value brings its dependent keys with it. A PcdId or Feat1
                    ' change refreshes K2001, K2002 and K2991, while Feat2 or Feat3 changes
                    ' refresh only K2002 and K2991.
                    If tmpChardata.PcdId <> chardata.PcdId Then
                        tmpChardata.PcdId = chardata.PcdId
                        tmpChardata.K2001 = chardata.K2001
                        tmpChardata.K2002 = chardata.K2002
                        tmpChardata.K2991 = chardata.K2991
                    End If
                    If tmpChardata.Feat1 <> chardata.Feat1 Then
                        tmpChardata.Feat1 = chardata.Feat1
                        tmpChardata.K2001 = chardata.K2001
                        tmpChardata.K2002 = chardata.K2002
                        tmpChardata.K2991 = chardata.K2991
                    End If
                    If tmpChardata.Feat2 <> chardata.Feat2 Then
                        tmpChardata.Feat2 = chardata.Feat2
                        tmpChardata.K2002 = chardata.K2002
                        tmpChardata.K2991 = chardata.K2991
                    End If
                    If tmpChardata.Feat3 <> chardata.Feat3 Then
                        tmpChardata.Feat3 = chardata.Feat3
                        tmpChardata.K2002 = chardata.K2002
                        tmpChardata.K2991 = chardata.K2991
                    End If
                    ' A changed nominal carries K2101 and K2213, and changed tolerances carry
                    ' K2112 or K2113.
                    If tmpChardata.Nominal <> chardata.Nominal Then
                        tmpChardata.Nominal = chardata.Nominal
                        tmpChardata.K2101 = chardata.K2101
                        tmpChardata.K2213 = chardata.K2213
                    End If
                    If tmpChardata.LTol <> chardata.LTol Then
                        tmpChardata.LTol = chardata.LTol
                        tmpChardata.K2112 = chardata.K2112
                    End If
                    If tmpChardata.UTol <> chardata.UTol Then
                        tmpChardata.UTol = chardata.UTol
                        tmpChardata.K2113 = chardata.K2113
                    End If
                    ' The limits K2110 and K2111 are copied unconditionally, even when they are
                    ' Nothing. K2101 is copied whenever it is set, even if the nominal is
                    ' unchanged.
                    tmpChardata.K2110 = chardata.K2110
                    tmpChardata.K2111 = chardata.K2111
                    If chardata.K2101 IsNot Nothing Then
                        tmpChardata.K2101 = chardata.K2101
                    End If
                    ' The grid is refreshed from the stored object, not the incoming one, so it
                    ' shows the merged result.
                    ModifyCharacteristicDataOnRows(tmpChardata)
                End If
            Next

            If modifiedItems.Count > 0 Then
                SetFileDirty(True)
            End If

        Finally
            Call UpdateStatusMessage("")
            MyProgressBar.Value = 0
            MyProgressBar.Visible = False

            Me.Cursor = Cursors.Default
            UnlockMainWindow()
        End Try

    End Sub

    ''' <summary>
    ''' For each selected header item, finds the first part row whose key column text equals the
    ''' item's name. If that key's Status in the key list is false, the search for this item stops
    ''' and its cell is left unchanged. A Nothing list does nothing.
    ''' </summary>
    Public Sub ModifyItemsOnPartData(ByVal modifiedHeaderItems As List(Of HeaderItem))
        If modifiedHeaderItems IsNot Nothing Then
            For Each headerItem As HeaderItem In modifiedHeaderItems
                If headerItem.Selected = True Then
                    For Each partRow As DataGridViewRow In dgvPartData.Rows
                        If partRow.Cells(0).FormattedValue = headerItem.Name Then
                            Dim key As String = headerItem.Name
                            Dim value As String = headerItem.Value
                            If Not gMyKeyList.Search(key).Status Then
                                Exit For
                            End If
                            Dim dgvcell As DataGridViewCell = partRow.Cells(1)
                            ' Combo-box cells are set through SetDataGridViewComboBoxItem, which
                            ' receives the key and value; other cells take the value directly.
                            If IsCellComboBoxType(dgvcell) Then
                                SetDataGridViewComboBoxItem(key, value, CType(dgvcell, DataGridViewComboBoxCell))
                            Else
                                dgvcell.Value = value
                            End If

                            ' Only the first matching row is written.
                            Exit For
                        End If
                    Next
                End If
            Next
        End If
    End Sub

    Public Sub UpdateStatusMessage(ByVal message As String)
        StatusLabelMessage.Text = message
        ' Refresh repaints the strip at once, so messages appear during long loops that run on the
        ' UI thread.
        StatusStripMain.Refresh()
    End Sub
    ''' <summary>
    ''' IncreaseErrorCount and DecreaseErrorCount do not update this label, so callers must call
    ''' this method afterwards, as the mandatory-field check does.
    ''' </summary>
    Public Sub UpdateErrorCounterOnStatusbar()
        StatusErrorCounter.Text = myErrorCounter.Count.ToString()
    End Sub

    Public Function HasError() As Boolean
        Return myErrorCounter.HasError
    End Function
    Public Sub ResetErrorCount()
        myErrorCounter.Reset()
    End Sub
    Public Sub IncreaseErrorCount()
        myErrorCounter.Increase()
    End Sub
    Public Sub DecreaseErrorCount()
        myErrorCounter.Decrease()
    End Sub

End Class
