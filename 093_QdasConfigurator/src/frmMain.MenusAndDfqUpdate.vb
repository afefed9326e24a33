' Sorts and deletes characteristic rows, toggles toolbar and status bar, sets edit-menu options,
' picks context help topics, and overwrites displayed Q-DAS part data with values parsed from a
' DFQ file. Option Compare Text makes every `=` and `<>` string test here case-insensitive,
' including the column and item name checks and the cell value comparison in
' UpdatePartDataGridView. Help works in two steps: MouseEnter handlers store a topic file name in
' a control's Tag, and HelpRequested handlers later append that Tag to myHelpUrlString for
' HelpProviderMain. The DFQ update parses the file, writes changed values into both grids, records
' the changed cells in cellUpdateData, and bolds them until the next update un-bolds and clears
' that list.
Option Compare Text

Imports System.ComponentModel
Imports PcdQdas_ObjectLibrary
Imports BriveLix

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

#Region "---------------------QDAS Dataa Grid View Events " ' Start Region ------------------------------

    ''' <summary>
    ''' Gives each column its own ordering and sets e.Handled only at the end. If anything throws
    ''' first, such as ToString on an empty cell, the exception is swallowed and e.Handled stays
    ''' False, so the grid uses its default comparison for that pair.
    ''' </summary>
    Private Sub dgvCharacteristicsData_SortCompare(sender As Object, e As DataGridViewSortCompareEventArgs) Handles dgvCharacteristicsData.SortCompare

        Try
            Dim lColumnName As String = e.Column.Name

            If lColumnName = "CmdCounter" Then

                ' The sign of the difference decides the order: counters 3 and 7 give -4, so the
                ' row with 3 comes first.
                e.SortResult = CInt(e.CellValue1 - e.CellValue2)

            ElseIf lColumnName = "FileNumber" Then

                ' Compared as numbers, so 2 sorts before 10.
                e.SortResult = CInt(e.CellValue1).CompareTo(CInt(e.CellValue2))

                ' Rows in the same file are ordered by OrderInFile. For example, OrderInFile 5 and
                ' 2 give 3, so the second row sorts first.
                If e.SortResult = 0 Then
                    e.SortResult = CInt(dgvCharacteristicsData.Rows(e.RowIndex1).Cells("OrderInFile").Value) -
                                   CInt(dgvCharacteristicsData.Rows(e.RowIndex2).Cells("OrderInFile").Value)

                End If
            ElseIf lColumnName = "OrderInFile" Then

                e.SortResult = CInt(e.CellValue1 - e.CellValue2)

            ElseIf lColumnName = "CmdTypePicture" Then
                ' Ordered by each ImageCell's SortType number, not by the picture the cell holds.
                e.SortResult = CType(dgvCharacteristicsData.Rows(e.RowIndex1).Cells("CmdTypePicture"), ImageCell).SortType -
                               CType(dgvCharacteristicsData.Rows(e.RowIndex2).Cells("CmdTypePicture"), ImageCell).SortType

            Else


                ' Compared as text, so "10" sorts before "9" in these columns.
                e.SortResult = String.Compare(e.CellValue1.ToString, e.CellValue2.ToString)

                ' Equal values fall back to PcdId so the order is repeatable. That fallback is
                ' skipped when PcdId itself is the sort column, because it would compare the same
                ' values again.
                If e.SortResult = 0 Then
                    If e.Column.Name <> "PcdId" Then
                        e.SortResult = String.Compare(dgvCharacteristicsData.Rows(e.RowIndex1).Cells("PcdId").Value.ToString,
                                                      dgvCharacteristicsData.Rows(e.RowIndex2).Cells("PcdId").Value.ToString)
                    End If
                End If
            End If

            ' Tells the grid to use this result instead of its own comparison.
            e.Handled = True

        Catch ex As Exception

        End Try

    End Sub


#Region "    #################### Delete Characteristics Data #################### "

#Region "       ====================  DataGridView Event ==================== "
    ''' <summary>
    ''' The Delete key removes the selected characteristic rows after the user confirms, but only if
    ''' the grid is editable and rows are selected.
    ''' </summary>
    Private Sub dgvCharacteristicsData_KeyUp(sender As Object, e As KeyEventArgs) Handles dgvCharacteristicsData.KeyUp
        Dim itemsForRemoval As CollectionCharacteristicsData
        ' `And` evaluates all three conditions every time; the order of the tests does not
        ' short-circuit.
        If e.KeyCode = Keys.Delete And dgvCharacteristicsData.SelectedRows.Count > 0 And dgvCharacteristicsData.ReadOnly = False Then
            'prompt user when deleting
            If MessageBox.Show(gRM.GetString("sDeleteCharData"), gRM.GetString("sQdasConfigurator"), MessageBoxButtons.YesNo,
                   MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then

                itemsForRemoval = New CollectionCharacteristicsData

                ' Each selected row's Tag must hold the classCharacteristicData it displays, or
                ' the CType cast throws.
                For Each SelectedRow As DataGridViewRow In dgvCharacteristicsData.SelectedRows
                    itemsForRemoval.Add(CType(SelectedRow.Tag, classCharacteristicData))
                Next
                RemoveItemsFromCharacteristicDataList(itemsForRemoval)


                Application.DoEvents()

                ' After removal, OrderInFile is recalculated first and CmdCounter second. The
                ' DoEvents calls let the grid repaint between these steps.
                UpdateOrderInFileForFileNumberAllInDataGridView()

                Application.DoEvents()
                UpdateCmdCounterForRows()
                Application.DoEvents()

            End If

        End If


    End Sub

#End Region


#End Region

#End Region ' End Region DataGridView Control Events ------------


    ''' <summary>
    ''' Sets the check mark and the strip's visibility together so the menu always matches what is
    ''' shown.
    ''' </summary>
    Private Sub ToolbarMenuItem_Click(sender As Object, e As EventArgs) Handles menuToolbar.Click
        If menuToolbar.Checked Then
            menuToolbar.Checked = False
            ToolStripMain.Visible = False
        Else
            menuToolbar.Checked = True
            ToolStripMain.Visible = True
        End If
    End Sub

    ''' <summary>
    ''' Same toggle as the toolbar: the check mark and the status strip's visibility flip together.
    ''' </summary>
    Private Sub StatusbarMenuItem_Click(sender As Object, e As EventArgs) Handles menuStatusbar.Click
        If menuStatusbar.Checked Then
            menuStatusbar.Checked = False
            StatusStripMain.Visible = False
        Else
            menuStatusbar.Checked = True
            StatusStripMain.Visible = True
        End If
    End Sub

    ''' <summary>
    ''' Works only while a file is open. Each click creates a new find window in FindMode and stores
    ''' it in myFindReplaceForm; Show(Me) opens it modeless and owned by the main form.
    ''' </summary>
    Private Sub QuickFindMenuItem_Click(sender As Object, e As EventArgs) Handles menuQuickFind.Click, QuickFindButton.Click

        If (actionStatus = ActionStatusEnum.FileOpened) Then
            myFindReplaceForm = New FormFindReplace(Me, FindReplaceModeEnum.FindMode, FindDateGirdViewTypeEnum.QDASData)
            myFindReplaceForm.FocusedItemColor = myColorManager.FoundCellBackColor
            myFindReplaceForm.Show(Me)
        End If

    End Sub

    ''' <summary>
    ''' Same as quick find, but the window opens in ReplaceMode.
    ''' </summary>
    Private Sub QuickReplaceMenuItem_Click(sender As Object, e As EventArgs) Handles menuQuickReplace.Click, QuickReplaceButton.Click
        If (actionStatus = ActionStatusEnum.FileOpened) Then
            myFindReplaceForm = New FormFindReplace(Me, FindReplaceModeEnum.ReplaceMode, FindDateGirdViewTypeEnum.QDASData)
            myFindReplaceForm.FocusedItemColor = myColorManager.FoundCellBackColor
            myFindReplaceForm.Show(Me)
        End If

    End Sub


    ''' <summary>
    ''' Check marks are refreshed from the globals each time the menu opens. Because the two report
    ''' items take opposite values of one flag, exactly one of them is checked.
    ''' </summary>
    Private Sub EditMenu_DropDownOpening(sender As Object, e As EventArgs) Handles menuEdit.DropDownOpening

        menuCheckDuplicationForK2001AfterEdit.Checked = gValidateManualInput

        menuReportModeToolStripMenuItem.Checked = Not gReportLastExecutionMode
        menuLastExecutionModeToolStripMenuItem.Checked = gReportLastExecutionMode
    End Sub

    ''' <summary>
    ''' Flips the global flag and copies it to My.Settings. Turning the check on immediately runs
    ''' the K2001 duplicate check on the loaded data.
    ''' </summary>
    Private Sub CheckDuplicationForK2001AfterEditToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles menuCheckDuplicationForK2001AfterEdit.Click
        gValidateManualInput = Not gValidateManualInput
        My.Settings.bCheckDuplicationsForK2001AfterEdit = gValidateManualInput

        If (gValidateManualInput) Then
            VerifyDuplicationsForK2001()
        End If

    End Sub
    Private Sub menuCheckDuplicationedItems_Click(sender As Object, e As EventArgs) Handles menuCheckDuplicationedItems.Click


        ' A True return from VerifyDuplicationsForK2001 means no duplicates were found.
        If VerifyDuplicationsForK2001() = True Then
            MessageBox.Show(gRM.GetString("sNoDuplicatesFound"), gRM.GetString("sQdasConfigurator"), MessageBoxButtons.OK)
        Else
            MessageBox.Show(gRM.GetString("sK2001IsDuplicated"), gRM.GetString("sQdasConfigurator"), MessageBoxButtons.OK)
        End If
    End Sub

    ''' <summary>
    ''' The topic comes from the Tag set by MenuStripMain_MouseEnter or menuItem_MouseEnter. If the
    ''' mouse has not entered the menu yet, the Tag is empty and the menu bar page is used.
    ''' </summary>
    Private Sub MenuStripMain_HelpRequested(sender As Object, hlpevent As HelpEventArgs) Handles MenuStripMain.HelpRequested

        Dim m_DefaultMainHelp As String = "Q_DAS_Configurator_Menu_Bar.htm"
        Dim m_HelpFileName As String
        If (Me.MenuStripMain.Tag IsNot Nothing) Then
            m_HelpFileName = CType(Me.MenuStripMain.Tag, String)

        Else
            m_HelpFileName = m_DefaultMainHelp
        End If

        ' The file name is appended with no separator, so myHelpUrlString must already end with
        ' one.
        Me.HelpProviderMain.HelpNamespace = myHelpUrlString & m_HelpFileName

    End Sub

    Private Sub MenuStripMain_MouseEnter(sender As Object, e As EventArgs) Handles MenuStripMain.MouseEnter

        ' Selecting the strip gives it focus, so a help request made while the mouse is over it
        ' goes to this strip.
        MenuStripMain.Select()
        MenuStripMain.Tag = "Q_DAS_Configurator_Menu_Bar.htm"
    End Sub

    ''' <summary>
    ''' Chooses the help topic for the menu item under the mouse, based on its Name. A name with no
    ''' matching branch leaves the previous Tag in place.
    ''' </summary>
    Private Sub menuItem_MouseEnter(sender As Object, e As EventArgs) _
            Handles menuClose.MouseEnter, menuCheckDuplicationForK2001AfterEdit.MouseEnter, menuExit.MouseEnter,
                    menuFindAndReplace.MouseEnter, menuHelpContent.MouseEnter, menuNew.MouseEnter,
                    menuOpen.MouseEnter, menuQuickFind.MouseEnter, menuQuickReplace.MouseEnter,
                    menuRecentFiles.MouseEnter, menuSave.MouseEnter, menuSaveAs.MouseEnter,
                    menuSetupInterfaceOptions.MouseEnter, menuSetupKeySettingsForStudies.MouseEnter,
                    menuSetupKFieldConfiguration.MouseEnter, menuSetupPredefinedValues.MouseEnter,
                    menuSetupQDASCatalog.MouseEnter, menuStatusbar.MouseEnter, menuToolbar.MouseEnter, menuUpdate.MouseEnter, menuUpdateWithDFQFile.MouseEnter


        Dim m_ItemName As String = CType(sender, ToolStripMenuItem).Name


        If (m_ItemName = "menuOpen") Then
            MenuStripMain.Tag = "Editing_the_Q-DAS_Data_File.htm"
        ElseIf (m_ItemName = "menuNew") Then
            MenuStripMain.Tag = "Creating_the_Q-DAS_Data_File.htm"
        ElseIf (m_ItemName = "menuUpdate") Then
            MenuStripMain.Tag = "Updating_the_Q-DAS_Data_File.htm"
        ElseIf (m_ItemName = "menuUpdateWithDFQFile") Then
            MenuStripMain.Tag = "Updating_the_Q-DAS_Data_File_from_DFQ_File.htm"
        ElseIf (m_ItemName = "menuClose") Then
            MenuStripMain.Tag = "Q_DAS_Configurator_Menu_Bar.htm"
        ElseIf (m_ItemName = "menuSave") Then
            MenuStripMain.Tag = "Q_DAS_Configurator_Menu_Bar.htm"
        ElseIf (m_ItemName = "menuSaveAs") Then
            MenuStripMain.Tag = "Q_DAS_Configurator_Menu_Bar.htm"
        ElseIf (m_ItemName = "menuLanguage") Then
            MenuStripMain.Tag = "Q_DAS_Configurator_Menu_Bar.htm"
        ElseIf (m_ItemName = "menuRecentFiles") Then
            MenuStripMain.Tag = "Q_DAS_Configurator_Menu_Bar.htm"
        ElseIf (m_ItemName = "menuExit") Then
            MenuStripMain.Tag = "Q_DAS_Configurator_Menu_Bar.htm"
        ElseIf (m_ItemName = "menuFindAndReplace") Then
            MenuStripMain.Tag = "Editing_the_Q-DAS_Data_File.htm"
        ElseIf (m_ItemName = "menuQuickFind") Then
            MenuStripMain.Tag = "Editing_the_Q-DAS_Data_File.htm"
        ElseIf (m_ItemName = "menuQuickReplace") Then
            MenuStripMain.Tag = "Editing_the_Q-DAS_Data_File.htm"
        ElseIf (m_ItemName = "menuCheckDuplicationForK2001AfterEdit") Then
            MenuStripMain.Tag = "Q_DAS_Configurator_Menu_Bar.htm"
        ElseIf (m_ItemName = "menuToolbar") Then
            MenuStripMain.Tag = "Toolbar.htm"
        ElseIf (m_ItemName = "menuStatusbar") Then
            MenuStripMain.Tag = "Q_DAS_Configurator_Status_Bar.htm"
        ElseIf (m_ItemName = "menuSetupKFieldConfiguration") Then
            MenuStripMain.Tag = "Setting_Up_K-Field_Configuration.htm"
        ElseIf (m_ItemName = "menuSetupQDASCatalog") Then
            MenuStripMain.Tag = "Setting_Up_the_Q-DAS_Catalog_File.htm"
        ElseIf (m_ItemName = "menuSetupPredefinedValues") Then
            MenuStripMain.Tag = "Setting_Up_Predefined_Values.htm"
        ElseIf (m_ItemName = "menuSetupKeySettingsForStudies") Then
            MenuStripMain.Tag = "Setting_Up_Study_Options.htm"
        ElseIf (m_ItemName = "menuSetupInterfaceOptions") Then
            MenuStripMain.Tag = "Setting_Up_Interface_Options.htm"
        ElseIf (m_ItemName = "menuHelpContent") Then
            MenuStripMain.Tag = "Q-DAS_Configurator__Introduction.htm"

        End If

    End Sub

    ''' <summary>
    ''' Shared help handler for the toolbar, status strip and both grids. If the sender's Tag is not
    ''' set yet, HelpNamespace keeps its previous value.
    ''' </summary>
    Private Sub MainPanel_HelpRequested(sender As Object, hlpevent As HelpEventArgs) Handles ToolStripMain.HelpRequested, StatusStripMain.HelpRequested, dgvPartData.HelpRequested, dgvCharacteristicsData.HelpRequested
        Dim m_HelpFileName As String
        Dim m_Ctr As Control = CType(sender, Control)

        If (m_Ctr.Tag IsNot Nothing) Then
            m_HelpFileName = m_Ctr.Tag.ToString()
            Me.HelpProviderMain.HelpNamespace = myHelpUrlString & m_HelpFileName
        End If

    End Sub

    ''' <summary>
    ''' Like the other MouseEnter handlers below, this focuses the area and stores its help topic in
    ''' its own Tag for MainPanel_HelpRequested.
    ''' </summary>
    Private Sub dgvPartData_MouseEnter(sender As Object, e As EventArgs) Handles dgvPartData.MouseEnter

        dgvPartData.Select()
        dgvPartData.Tag = "Q_DAS_Configuration_Parts_data_Area.htm"


    End Sub
    Private Sub dgvCharacteristicsData_MouseEnter(sender As Object, e As EventArgs) Handles dgvCharacteristicsData.MouseEnter

        dgvCharacteristicsData.Select()
        dgvCharacteristicsData.Tag = "Q_DAS_Configurator_Characteristics_data_Area.htm"


    End Sub
    Private Sub ToolStripMain_MouseEnter(sender As Object, e As EventArgs) Handles ToolStripMain.MouseEnter

        ToolStripMain.Select()
        ToolStripMain.Tag = "Toolbar.htm"


    End Sub
    Private Sub StatusStripMain_MouseEnter(sender As Object, e As EventArgs) Handles StatusStripMain.MouseEnter

        StatusStripMain.Select()
        StatusStripMain.Tag = "Q_DAS_Configurator_Status_Bar.htm"

    End Sub

    ''' <summary>
    ''' Lets the user pick one DFQ file and parses it, then merges its part and characteristic
    ''' values into the grids, marks the document dirty and optionally runs the duplicate check.
    ''' </summary>
    Private Sub menuUpdateWithDFQFile_Click(sender As Object, e As EventArgs) Handles menuUpdateWithDFQFile.Click
        Dim lOpenDlg As New OpenFileDialog

        lOpenDlg.Filter = gRM.GetString("sDFQFile") & "(*.dfq)|*.dfq"
        lOpenDlg.Multiselect = False

        If lOpenDlg.ShowDialog(Me) = DialogResult.OK Then
            ' Proceed with the dfq file parsing
            Dim lDfqFileFullPath As String = lOpenDlg.FileName
            Try

                ' The Finally block always unlocks the window, restores the cursor and resets the
                ' progress bar, whether parsing and merging succeed or throw.
                LockDownMainWindow()

                Me.Cursor = Cursors.WaitCursor
                UpdateStatusMessage(gRM.GetString("ParsingDfqFileInProgress"))
                ' Marquee style is used while parsing because no count is known.
                MyProgressBar.Style = ProgressBarStyle.Marquee
                MyProgressBar.Visible = True
                ' Using the BriveLix
                Dim lQdasFileParser As New QdasFileParser()
                lQdasFileParser.Parse(lDfqFileFullPath) 'after this, data is all loaded under lQdasFileParser
                ' The bar goes back to Continuous because UpdatePartDataGridView drives the same
                ' bar with Maximum and Value.
                MyProgressBar.Style = ProgressBarStyle.Continuous
                MyProgressBar.Visible = False

                ' PartData maps key names to values. CharacteristicDataList maps an integer to one
                ' key-to-value dictionary per characteristic.
                Dim lPartData As Dictionary(Of String, String) = lQdasFileParser.PartData
                Dim lCharacteristicDataList As Dictionary(Of Integer, Dictionary(Of String, String)) = lQdasFileParser.CharacteristicDataList

                UpdateDataGridViewByInjectingDfqData(lPartData, lCharacteristicDataList)


                ' The document is marked dirty after any successful merge, even one that changed
                ' no cell.
                SetFileDirty(True)

                If (gValidateManualInput) Then
                    VerifyDuplicationsForK2001()
                End If

                UpdateStatusMessage(gRM.GetString("sReady"))

                MessageBox.Show(gRM.GetString("sQdasDataUpdated"), gRM.GetString("sUpdate"), MessageBoxButtons.OK, MessageBoxIcon.Information)

            Catch lEx As Exception
                ' Any failure in parsing or merging lands here. Cells already written before the
                ' failure keep their new values.
                MessageBox.Show(gRM.GetString("sFailedToUpdateQdasData") & " - " & lEx.Message, gRM.GetString("sUpdate"),
                       MessageBoxButtons.OK, MessageBoxIcon.Warning)

            Finally
                ' Maximum is set to 0 before Value, so the bar never holds a Value above its
                ' Maximum.
                MyProgressBar.Maximum = 0
                MyProgressBar.Value = 0
                MyProgressBar.Visible = False
                UpdateStatusMessage(gRM.GetString("sReady"))
                Me.Cursor = Cursors.Default
                UnlockMainWindow()
            End Try

        End If


    End Sub


    ''' <summary>
    ''' The order matters. Old highlights must be removed while cellUpdateData still holds their
    ''' positions; then both grids are updated, the lists are refilled, and only the new changes are
    ''' bolded.
    ''' </summary>
    Private Sub UpdateDataGridViewByInjectingDfqData(partData As Dictionary(Of String, String),
                                                     characteristicDataList As Dictionary(Of Integer, Dictionary(Of String, String)))
        UnhighlightCellsWithDataUpdate()
        Dim lPartDataCellUpdateInfoList As List(Of CellUpdateInfo) = UpdatePartDataGridView(partData)
        Dim lCharacteristicsDataCellUpdateInfoList As List(Of CellUpdateInfo) = UpdateCharacteristicDataListDataGridView(characteristicDataList)

        ' Update cell info collection
        cellUpdateData.PartDataCellUpdateInfoList.Clear()
        cellUpdateData.PartDataCellUpdateInfoList.AddRange(lPartDataCellUpdateInfoList)

        cellUpdateData.CharacteristicDataCellUpdateInfoList.Clear()
        cellUpdateData.CharacteristicDataCellUpdateInfoList.AddRange(lCharacteristicsDataCellUpdateInfoList)

        ' Update the font of the cells of the grids to highlight the data updated from the dfq file
        HighlightCellsWithDataUpdate()

    End Sub

    ''' <summary>
    ''' Each font is built from the cell's inherited font, so family and size are kept and only the
    ''' style changes. Row and Col are grid indexes recorded when the update ran.
    ''' </summary>
    Private Sub HighlightCellsWithDataUpdate()
        For Each lCellUpdateInfo In cellUpdateData.PartDataCellUpdateInfoList
            Dim lCell As DataGridViewCell = dgvPartData.Rows(lCellUpdateInfo.Row).Cells(lCellUpdateInfo.Col)
            lCell.Style.Font = New Font(lCell.InheritedStyle.Font, FontStyle.Bold)
        Next

        For Each lCellUpdateInfo In cellUpdateData.CharacteristicDataCellUpdateInfoList
            Dim lCell As DataGridViewCell = dgvCharacteristicsData.Rows(lCellUpdateInfo.Row).Cells(lCellUpdateInfo.Col)
            lCell.Style.Font = New Font(lCell.InheritedStyle.Font, FontStyle.Bold)
        Next
    End Sub

    ''' <summary>
    ''' Un-bolds the recorded cells and then empties both lists, so a second call does nothing.
    ''' </summary>
    Private Sub UnhighlightCellsWithDataUpdate()
        For Each lCellUpdateInfo In cellUpdateData.PartDataCellUpdateInfoList
            Dim lCell As DataGridViewCell = dgvPartData.Rows(lCellUpdateInfo.Row).Cells(lCellUpdateInfo.Col)
            lCell.Style.Font = New Font(lCell.InheritedStyle.Font, FontStyle.Regular)
        Next

        For Each lCellUpdateInfo In cellUpdateData.CharacteristicDataCellUpdateInfoList
            Dim lCell As DataGridViewCell = dgvCharacteristicsData.Rows(lCellUpdateInfo.Row).Cells(lCellUpdateInfo.Col)
            lCell.Style.Font = New Font(lCell.InheritedStyle.Font, FontStyle.Regular)
        Next

        cellUpdateData.PartDataCellUpdateInfoList.Clear()
        cellUpdateData.CharacteristicDataCellUpdateInfoList.Clear()
    End Sub

    ''' <summary>
    ''' Walks every part row, where column 0 holds the key name and column 1 the value. It writes
    ''' the DFQ value for each key that is active, comes from QDAS_CFG and is present in partData.
    ''' It returns one CellUpdateInfo for each cell whose value actually changed.
    ''' </summary>
    Private Function UpdatePartDataGridView(partData As Dictionary(Of String, String)) As List(Of CellUpdateInfo)
        MyProgressBar.Maximum = dgvPartData.Rows.Count
        MyProgressBar.Value = 0
        MyProgressBar.Visible = True

        Dim lCellUpdateInfoList As New List(Of CellUpdateInfo)

        For Each lRow As DataGridViewRow In dgvPartData.Rows
            MyProgressBar.Value += 1
            ' The percentage is computed in floating point and then stored as an integer. For
            ' example, row 10 of 40 gives 10/40*100 = 25. With no rows the loop never runs, so
            ' there is no division by zero.
            Dim lProgresPercent As Integer = (MyProgressBar.Value / MyProgressBar.Maximum) * 100
            UpdateStatusMessage(gRM.GetString("UpdatePartDataInProgress") & " (" & lProgresPercent.ToString & "%)...")
            ' Lets the status message repaint on each row while this loop runs on the UI thread.
            Application.DoEvents()


            ' The displayed key name is also the lookup key for both gMyKeyList and partData.
            Dim lPartCurrentDataKeyName As String = lRow.Cells(0).FormattedValue

            Dim lClassKeyField As classKeyField = gMyKeyList.Search(lPartCurrentDataKeyName)
            ' WhereFrom is a string, so it is compared with the enum member's name. Keys that are
            ' inactive or come from elsewhere are never overwritten.
            If (lClassKeyField.Status = True And lClassKeyField.WhereFrom = classKeyField.EnumWhereFromValues.QDAS_CFG.ToString) Then
                If partData.ContainsKey(lPartCurrentDataKeyName) Then
                    Dim lPartDfqDataKeyValue As String = partData(lPartCurrentDataKeyName)
                    Dim lCell As DataGridViewCell = lRow.Cells(1)

                    Dim lCellUpdateInfo As CellUpdateInfo

                    ' Combo cells are handled by SetDataGridViewComboBoxItem, which returns the
                    ' change record or Nothing. This method only fills in the record's position
                    ' and key.
                    If (Me.IsCellComboBoxType(lCell)) Then
                        lCellUpdateInfo = Me.SetDataGridViewComboBoxItem(lPartCurrentDataKeyName, lPartDfqDataKeyValue, lCell)
                        If (lCellUpdateInfo IsNot Nothing) Then
                            lCellUpdateInfo.Row = lRow.Index
                            lCellUpdateInfo.Col = 1
                            lCellUpdateInfo.PcdId = ""
                            lCellUpdateInfo.KeyName = lPartCurrentDataKeyName
                            lCellUpdateInfoList.Add(lCellUpdateInfo)
                        End If

                    Else
                        ' A change is recorded only when the value differs. Under Option Compare
                        ' Text, a difference in letter case alone does not count, and the value is
                        ' written either way.
                        If Not (lCell.Value = lPartDfqDataKeyValue) Then
                            lCellUpdateInfo = New CellUpdateInfo
                            lCellUpdateInfo.Row = lRow.Index
                            lCellUpdateInfo.Col = 1
                            lCellUpdateInfo.ValueBeforeUpdate = lCell.Value
                            lCellUpdateInfo.ValueAfterUpdate = lPartDfqDataKeyValue
                            lCellUpdateInfo.PcdId = ""
                            lCellUpdateInfo.KeyName = lPartCurrentDataKeyName
                            lCellUpdateInfoList.Add(lCellUpdateInfo)

                        End If
                        lCell.Value = lPartDfqDataKeyValue
                    End If



                End If
            End If


        Next

        ' Resets the bar so the caller's later progress display starts from an empty bar.
        MyProgressBar.Maximum = 0
        MyProgressBar.Value = 0
        MyProgressBar.Visible = False

        Return lCellUpdateInfoList
    End Function

End Class
