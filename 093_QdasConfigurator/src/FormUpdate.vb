' Lets the user review differences between the loaded characteristic and header data and its
' source, then apply the checked ones to the main form. Check Update prepares the parent form's
' objects (except for Stat XML sources), asks the parent to build the added, removed and modified
' characteristic lists plus the changed header items, and hands them to the two list views. Update
' reads the checked items back from both views, applies each kind of change through the parent
' form, drops the applied items from the views, and renumbers the grid rows. The filter combo,
' check changes and menu commands all end in UpdateListView or UpdateButtonsStatus, which keeps
' the Update button tied to what is checked.
Option Compare Text

Imports System.ComponentModel
Imports PcdQdas_ObjectLibrary

Public Class FormUpdate
    ''' <summary>
    ''' Set only by the constructor; every handler below calls into this form, so the dialog is
    ''' usable only when a main form was passed in.
    ''' </summary>
    Private ReadOnly _parentForm As frmMain = Nothing
    Public Sub New(ByRef parentForm As frmMain)

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        _parentForm = parentForm
    End Sub

    ' Initialize the HelpProvider of FormUpdate.
    Private Sub InitializeHelpProvider()
        ' The topic page name is appended directly to the base string returned by the parent form.
        HelpProviderUpdate.HelpNamespace = _parentForm.GetHelpUrlString() & "Updating_the_Q-DAS_Data_File.htm"
        HelpProviderUpdate.SetHelpNavigator(Me, HelpNavigator.Topic)
    End Sub

    Private Sub InitializeUiFont()
        ' Because of Option Compare Text this test ignores case, so "zh-hans" also switches every
        ' listed control to the 9-point font.
        If gsLanguage = "zh-HANS" Then
            lblItemsUpdated.Font = New Drawing.Font("Microsoft YaHei", 9)
            lblFilter.Font = New Drawing.Font("Microsoft YaHei", 9)
            cboFilterItem.Font = New Drawing.Font("Microsoft YaHei", 9)
            lsvUpdatedItems.Font = New Drawing.Font("Microsoft YaHei", 9)
            Label1.Font = New Drawing.Font("Microsoft YaHei", 9)
            lsvHeaderInfoItems.Font = New Drawing.Font("Microsoft YaHei", 9)
            btnCheckUpdate.Font = New Drawing.Font("Microsoft YaHei", 9)
            btnUpdate.Font = New Drawing.Font("Microsoft YaHei", 9)
            btnClose.Font = New Drawing.Font("Microsoft YaHei", 9)
        End If
    End Sub

    Private Sub FormUpdate_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        InitializeHelpProvider()
        InitializeUiFont()
        ' Moving from the initial index -1 to 0 raises SelectedIndexChanged, which fills both
        ' views with the "All" filter and sets the Update button state, so the combo needs at
        ' least one entry.
        cboFilterItem.SelectedIndex = 0
    End Sub

    Private Sub cboFilterItem_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboFilterItem.SelectedIndexChanged
        UpdateListView()
        UpdateButtonsStatus()
    End Sub

    Private Sub btnCheckUpdate_Click(sender As Object, e As EventArgs) Handles btnCheckUpdate.Click
        Try
            ' Stat XML sources skip object setup and the part program match check; every other
            ' source must initialize first, and an Exit Sub here still runs the Finally block.
            If _parentForm.dataSourceType <> DataSourceTypeEnum.StatXmlFile Then
                If Not _parentForm.InitializePcdmisObjects(FileManager.VersionString) Then
                    Exit Sub
                End If
                ' The match check runs only when a Q-DAS data file name is set; with no file there
                ' is nothing to compare against.
                If gQdasDataFileName <> String.Empty Then
                    If Not _parentForm.QdasDataFileMatchWithPartProgram() Then
                        MessageBox.Show(gRM.GetString("sNotMatchWithQdasDataFile"), gRM.GetString("sQdasConfigurator"), MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                        Exit Sub
                    End If
                End If
            End If

            _parentForm.UpdateStatusMessage(gRM.GetString("sCheckingUpdate"))

            ' Fresh empty collections are passed to PrepareForUpdatingData, and whatever it leaves
            ' in them becomes the content of the two views.
            Dim addedCharacteristicList As New CollectionCharacteristicsData
            Dim removedCharacteristicList As New CollectionCharacteristicsData
            Dim modifiedCharacteristicList As New CollectionCharacteristicsData
            Dim headerInfoList As New List(Of HeaderItem)

            _parentForm.PrepareForUpdatingData(addedCharacteristicList, removedCharacteristicList, modifiedCharacteristicList, headerInfoList)

            'Update the items to the FormUpdate for user to see.
            lsvUpdatedItems.AddedCharacteristicList = addedCharacteristicList
            lsvUpdatedItems.RemovedCharacteristicList = removedCharacteristicList
            lsvUpdatedItems.ModifiedCharacteristicList = modifiedCharacteristicList

            'Update the items to the lsvHeaderInfoItems
            lsvHeaderInfoItems.HeaderItemList = headerInfoList

            ' The views are rebuilt with the current filter before the button state is read, so
            ' the button reflects the new lists.
            UpdateListView()
            UpdateButtonsStatus()

            _parentForm.UpdateStatusMessage(gRM.GetString("sCheckUpdateIsComplete"))
        Catch ex As Exception
            gLogManager.Print("[Exception Error] Exception is thrown in btnCheckUpdate.Click event of FormUpdate, Error Message:" + ex.Message)
            MessageBox.Show(ex.Message, "btnCheckUpdate_Click", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            ' Uses the same condition as the setup above, so objects are released only for sources
            ' that initialized them, on success, on exception and on early exit alike.
            If _parentForm.dataSourceType <> DataSourceTypeEnum.StatXmlFile Then
                _parentForm.ReleasePcdmisObjects()
            End If
        End Try
    End Sub

    Private Sub btnUpdate_Click(sender As Object, e As EventArgs) Handles btnUpdate.Click
        Try
            _parentForm.UpdateStatusMessage(gRM.GetString("sUpdating"))

            ' These start as Nothing and are supplied by GetSelectedItems, so the checked state is
            ' captured before any removal below clears it.
            Dim addedCharacteristicList As CollectionCharacteristicsData = Nothing
            Dim removedCharacteristicList As CollectionCharacteristicsData = Nothing
            Dim modifiedCharacteristicList As CollectionCharacteristicsData = Nothing
            Dim headerItemList As List(Of HeaderItem) = Nothing

            'Get the selected items first because the checked state will lost if we remove the items from the FormUpdate.
            lsvUpdatedItems.GetSelectedItems(addedCharacteristicList, removedCharacteristicList, modifiedCharacteristicList)
            lsvHeaderInfoItems.GetSelectedItems(headerItemList)

            '1. Remove characteristics from the CharacteristicDataList
            _parentForm.RemoveItemsFromCharacteristicDataList(removedCharacteristicList)

            '2. Remove items from the FormUpdate list.
            lsvUpdatedItems.RemoveItemsFromDataList(removedCharacteristicList, UpdateTypeEnum.Removed)

            '3. Add new items to the CharacteristicDataList 
            _parentForm.AddNewItemsToCharacteristicDataList(addedCharacteristicList)

            '4. Remove items from the FormUpdate list.
            lsvUpdatedItems.RemoveItemsFromDataList(addedCharacteristicList, UpdateTypeEnum.Added)

            '5. Update the modified items.
            _parentForm.ModifyItemsOnCharacteristicDataList(modifiedCharacteristicList)

            '6. Remove items from the FormUpdate list.
            lsvUpdatedItems.RemoveItemsFromDataList(modifiedCharacteristicList, UpdateTypeEnum.Modified)

            '7. Update the modified part data
            _parentForm.ModifyItemsOnPartData(headerItemList)

            '8. Remove items from the FormUpdate list.
            lsvHeaderInfoItems.RemoveSelectedItemsFromDataList()

            '9. Update order number.
            Application.DoEvents()
            ' DoEvents processes pending window messages so the grid can repaint between steps;
            ' the renumbering runs only after all additions and removals are in place.
            _parentForm.UpdateOrderInFileForFileNumberAllInDataGridView()

            '10. Update command counter.
            Application.DoEvents()
            _parentForm.UpdateCmdCounterForRows()

            '11. Update the item status in lsvUpdateItems
            Application.DoEvents()
            ' Rebuilds the view from the lists that remain after the applied items were removed in
            ' steps 2, 4 and 6.
            lsvUpdatedItems.UpdateAllItems()

            '12. Update the item status in lsvHeaderInfoItems
            lsvHeaderInfoItems.UpdateAllItems()

            '13. Update the button status of btnUpdate
            UpdateButtonsStatus()

            '14. Set file as dirty
            _parentForm.SetFileDirty(True)

            ' If any step throws, the catch logs and reports the error, but steps already done
            ' stay applied and the file is not marked dirty.
            _parentForm.UpdateStatusMessage(gRM.GetString("sUpdateIsComplete"))
        Catch ex As Exception
            gLogManager.Print("[Exception Error] Exception is thrown in btnUpdate.Click event of FormUpdate, Error Message:" + ex.Message)
            MessageBox.Show(ex.Message, "btnUpdate_Click", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub btnClose_Click(sender As Object, e As EventArgs) Handles btnClose.Click
        Me.Close()
        ' The parent reference stays valid after Close, so the status bar message is still
        ' cleared.
        _parentForm.UpdateStatusMessage(String.Empty)
    End Sub

    '*********************************************************
    '
    ' <Summary>
    ' Update the ListView control
    ' </Summary>
    '
    ' <Parameters>
    ' </Parameters>
    '
    ' <Remarks>
    ' </Remarks>
    '
    '*********************************************************
    Private Sub UpdateListView()
        UpdateCharacteristicDataListView()
        UpdatePartDataListView()
    End Sub

    Private Sub UpdateCharacteristicDataListView()
        ' The view is emptied first and then rebuilt from its stored lists, so changing the filter
        ' never stacks rows.
        lsvUpdatedItems.Items.Clear()

        ' Index 0 to 3 maps to All, Added, Removed and Modified; any other index leaves the
        ' previous DisplayType in place.
        Select Case cboFilterItem.SelectedIndex
            Case 0
                lsvUpdatedItems.DisplayType = DisplayTypeEnum.All
            Case 1
                lsvUpdatedItems.DisplayType = DisplayTypeEnum.Added
            Case 2
                lsvUpdatedItems.DisplayType = DisplayTypeEnum.Removed
            Case 3
                lsvUpdatedItems.DisplayType = DisplayTypeEnum.Modified
        End Select

        lsvUpdatedItems.UpdateAllItems()
    End Sub

    Private Sub UpdatePartDataListView()
        lsvHeaderInfoItems.Items.Clear()
        lsvHeaderInfoItems.UpdateAllItems()
    End Sub

    '*********************************************************
    '
    ' <Summary>
    ' Update the buttons status based on the selected items in the ListView
    ' </Summary>
    '
    ' <Parameters>
    ' </Parameters>
    '
    ' <Remarks>
    ' </Remarks>
    '
    '*********************************************************
    Private Sub UpdateButtonsStatus()
        ' Not binds tighter than Or, so the button is enabled when either view has a checked item;
        ' for example, no characteristics checked and one header item checked gives False Or True,
        ' which is True.
        btnUpdate.Enabled = Not lsvUpdatedItems.NoItemsSelected() Or Not lsvHeaderInfoItems.NoItemsSelected()
    End Sub

    '*********************************************************
    '
    ' <Summary>
    ' Handles Select All menu click to check all items in the listview
    ' </Summary>
    '
    ' <Parameters>
    ' </Parameters>
    '
    ' <Remarks>
    ' </Remarks>
    '
    '*********************************************************
    Private Sub SelectAllToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SelectAllToolStripMenuItem.Click
        ' Only the characteristics view is affected; header items keep their own checked state,
        ' which still counts in UpdateButtonsStatus.
        lsvUpdatedItems.SelectAll()
        UpdateButtonsStatus()
    End Sub

    '*********************************************************
    '
    ' <Summary>
    ' Handles Unselect All menu click to uncheck all items in the listview
    ' </Summary>
    '
    ' <Parameters>
    ' </Parameters>
    '
    ' <Remarks>
    ' </Remarks>
    '
    '*********************************************************
    Private Sub UnselectAllToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles UnselectAllToolStripMenuItem.Click
        lsvUpdatedItems.UnselectAll()
        UpdateButtonsStatus()
    End Sub

    '*********************************************************
    '
    ' <Summary>
    ' Update the button status when the checked state of list view item changed
    ' </Summary>
    '
    ' <Parameters>
    ' </Parameters>
    '
    ' <Remarks>
    ' </Remarks>
    '
    '*********************************************************
    Private Sub ListView_ItemChecked(sender As Object, e As ItemCheckedEventArgs) Handles lsvUpdatedItems.ItemChecked, lsvHeaderInfoItems.ItemChecked
        ' One handler serves both views, so checking an item in either list re-evaluates the
        ' Update button.
        UpdateButtonsStatus()
    End Sub

    Private Sub ContextMenuStripUpdatedItems_Opening(sender As Object, e As CancelEventArgs) Handles ContextMenuStripUpdatedItems.Opening
        ' An empty characteristics view suppresses the menu entirely.
        If lsvUpdatedItems.Items.Count = 0 Then
            e.Cancel = True
        End If

        ' Find is offered only for exactly one selected row.
        If lsvUpdatedItems.SelectedItems.Count = 1 Then
            ' Rows labelled as added are not yet in the characteristics grid, so there is nothing
            ' to find for them; the comparison ignores case because of Option Compare Text.
            If lsvUpdatedItems.SelectedItems(0).SubItems(1).Text.Trim() = gRM.GetString("sAddedItem") Then
                FindToolStripMenuItem.Enabled = False
            Else
                FindToolStripMenuItem.Enabled = True
            End If
        Else
            FindToolStripMenuItem.Enabled = False
        End If
    End Sub

    Private Sub FindToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles FindToolStripMenuItem.Click
        Try
            Dim findReplaceMgr As New FindReplaceManager(Nothing)
            ' The search text is the trimmed fourth column of the selected row, which the Opening
            ' handler guarantees exists only as a single selection.
            Dim searchString As String = lsvUpdatedItems.SelectedItems(0).SubItems(3).Text.Trim()
            ' Moving the current cell to the first row and column makes FindNext start from the
            ' top of the grid; an empty grid throws here and is reported by the catch.
            _parentForm.dgvCharacteristicsData.CurrentCell = _parentForm.dgvCharacteristicsData.Rows(0).Cells(0)
            findReplaceMgr.FindNext(searchString, New FindOptions(True, True, False), _parentForm.dgvCharacteristicsData)
        Catch ex As Exception
            gLogManager.Print("[Exception Error] Exception is thrown in FindToolStripMenuItem.Click event of FormUpdate, Error Message:" + ex.Message)
            MessageBox.Show(ex.Message, "FindToolStripMenuItem_Click", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub
End Class
