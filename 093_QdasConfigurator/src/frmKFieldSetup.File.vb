' Runs the key-field setup form's file work: creating, loading and saving key-field configuration
' files, plus grid editing helpers that bulk-fill columns, validate the where-from column and
' toggle whether predefined values can be edited. Loading deserializes a file, may upgrade it to
' the supported key list, then fills, verifies and marks the grid. Creating fills the grid from
' the supported list under an empty file name. Save falls back to SaveAs whenever no file name is
' set. myCurrentFullCfgFileName and isFileDirty are shared state that UpdateWindowsTitle turns
' into the window caption. myMouseLocation, recorded on mouse entry, tells the context-menu
' handlers which cell to copy from. Option Compare Text makes every string "=" below
' case-insensitive.
Option Compare Text

Imports System.ComponentModel
Imports System.IO
Imports PcdQdas_ObjectLibrary
Imports BriveLix

Partial Public Class frmKFieldSetup
    Inherits System.Windows.Forms.Form

#Region "Me Event Handlers"

    ''' <summary>
    ''' Serves both the toolbar button and the menu item; any error from Save, including those
    ''' raised while writing the file, is logged and shown rather than closing the form.
    ''' </summary>
    Private Sub menuSave_Click(sender As Object, e As EventArgs) Handles ToolButtonSave.Click, menuSave.Click
        Try
            Save()
        Catch ex As Exception
            gLogManager.Print("[Exception Error] Exception is thrown in menuSave.Click in frmKFieldSetup, Error Message:" & ex.Message)
            MessageBox.Show(ex.Message, NameOf(menuSave_Click), MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub menuSaveAs_Click(sender As Object, e As EventArgs) Handles menuSaveAs.Click
        Try
            SaveAs()
        Catch ex As Exception
            gLogManager.Print("[Exception Error] Exception is thrown in menuSaveAs.Click in frmKFieldSetup, Error Message:" & ex.Message)
            MessageBox.Show(ex.Message, NameOf(menuSaveAs_Click), MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Each click builds a new find form, replacing the reference held in myFindReplaceForm, and
    ''' shows it modeless with this form as owner.
    ''' </summary>
    Private Sub menuQuickFind_Click(sender As Object, e As EventArgs) Handles QuickFindButton.Click, menuQuickFind.Click
        Try
            myFindReplaceForm = New FormFindReplace(Me, FindReplaceModeEnum.FindMode, FindDateGirdViewTypeEnum.KFieldData)
            myFindReplaceForm.Show(Me)
        Catch ex As Exception
            gLogManager.Print("[Exception Error] Exception is thrown in menuQuickFind.Click in frmKFieldSetup, Error Message:" & ex.Message)
            MessageBox.Show(ex.Message, NameOf(menuQuickFind_Click), MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Same as quick find but opens the shared find/replace form in replace mode on the key-field
    ''' grid.
    ''' </summary>
    Private Sub menuQuickReplace_Click(sender As Object, e As EventArgs) Handles QuickReplaceButton.Click, menuQuickReplace.Click
        Try
            myFindReplaceForm = New FormFindReplace(Me, FindReplaceModeEnum.ReplaceMode, FindDateGirdViewTypeEnum.KFieldData)
            myFindReplaceForm.Show(Me)
        Catch ex As Exception
            gLogManager.Print("[Exception Error] Exception is thrown in menuQuickReplace.Click in frmKFieldSetup, Error Message:" & ex.Message)
            MessageBox.Show(ex.Message, NameOf(menuQuickReplace_Click), MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub menuExit_Click(sender As Object, e As EventArgs) Handles menuExit.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Shared by three context menus; the target column comes from myMouseLocation, not the sender,
    ''' so the value of the cell last entered by the mouse is copied down every editable row of that
    ''' column.
    ''' </summary>
    Private Sub dgvContextMenu_CheckBoxCol_ValueForAll_Click(sender As Object, e As EventArgs) Handles dgvContextMenuStatus_ValueForAll.Click, dgvContextMenuPredefined_ValueForAll.Click, dgvContextMenuMandatory_ValueForAll.Click
        Try
            Cursor = Cursors.WaitCursor

            ' An unset cell value (Nothing) converts to False, so bulk-filling from an empty
            ' checkbox clears the others.
            Dim currentCellValue As Boolean = CBool(dgvKFieldList.Rows(myMouseLocation.RowIndex).Cells(myMouseLocation.ColumnIndex).Value)

            For n As Integer = 0 To dgvKFieldList.Rows.Count - 1
                If Not dgvKFieldList.Rows(n).Cells(myMouseLocation.ColumnIndex).ReadOnly And Not dgvKFieldList.Rows(n).Cells(myMouseLocation.ColumnIndex).ReadOnly Then
                    dgvKFieldList.Rows(n).Cells(myMouseLocation.ColumnIndex).Value = currentCellValue
                    ' The dirty flag is raised only when at least one row is written; if every
                    ' cell is read-only the file state stays unchanged.
                    SetFileDirty(True) 'file has been modified --> set File status to dirty
                End If
            Next n
        Catch ex As Exception
            gLogManager.Print("[Exception Error] Exception is thrown in dgvContextMenu_CheckBoxCol_ValueForAll.Click in frmKFieldSetup, Error Message:" & ex.Message)
            MessageBox.Show(ex.Message, NameOf(dgvContextMenu_CheckBoxCol_ValueForAll_Click), MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Like the "value for all" handler, but only cells in the column that are currently selected
    ''' and not read-only receive the value.
    ''' </summary>
    Private Sub dgvContextMenu_CheckBoxCol_ValueForAllMarked_Click(sender As Object, e As EventArgs) Handles dgvContextMenuStatus_ValueForAllMarked.Click, dgvContextMenuPredefined_ValueForAllMarked.Click, dgvContextMenuMandatory_ValueForAllMarked.Click
        Try
            Cursor = Cursors.WaitCursor

            Dim currentCellValue As Boolean = CBool(dgvKFieldList.Rows(myMouseLocation.RowIndex).Cells(myMouseLocation.ColumnIndex).Value)

            For n As Integer = 0 To dgvKFieldList.Rows.Count - 1
                If dgvKFieldList.Rows(n).Cells(myMouseLocation.ColumnIndex).Selected And Not dgvKFieldList.Rows(n).Cells(myMouseLocation.ColumnIndex).ReadOnly Then
                    dgvKFieldList.Rows(n).Cells(myMouseLocation.ColumnIndex).Value = currentCellValue
                    SetFileDirty(True) 'file has been modified --> set File status to dirty
                End If
            Next n
        Catch ex As Exception
            gLogManager.Print("[Exception Error] Exception is thrown in dgvContextMenu_CheckBoxCol_ValueForAllMarked.Click in frmKFieldSetup, Error Message:" & ex.Message)
            MessageBox.Show(ex.Message, NameOf(dgvContextMenu_CheckBoxCol_ValueForAllMarked_Click), MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Text counterpart for the where-from column: the hovered cell's string is copied into every
    ''' selected, editable cell of that column.
    ''' </summary>
    Private Sub dgvContext_TextCol_ValueForAllMarked_Click(sender As Object, e As EventArgs) Handles dgvContextMenuWhereFrom_ValueForAllMarked.Click
        Try
            Cursor = Cursors.WaitCursor

            Dim currentCellValue As String = CStr(dgvKFieldList.Rows(myMouseLocation.RowIndex).Cells(myMouseLocation.ColumnIndex).Value)

            For n As Integer = 0 To dgvKFieldList.Rows.Count - 1
                If dgvKFieldList.Rows(n).Cells(myMouseLocation.ColumnIndex).Selected And Not dgvKFieldList.Rows(n).Cells(myMouseLocation.ColumnIndex).ReadOnly Then
                    dgvKFieldList.Rows(n).Cells(myMouseLocation.ColumnIndex).Value = currentCellValue
                    SetFileDirty(True) 'file has been modified --> set File status to dirty
                End If
            Next n
        Catch ex As Exception
            gLogManager.Print("[Exception Error] Exception is thrown in dgvContext_TextCol_ValueForAllMarked.Click in frmKFieldSetup, Error Message:" & ex.Message)
            MessageBox.Show(ex.Message, NameOf(dgvContext_TextCol_ValueForAllMarked_Click), MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Records the last cell the pointer entered; the context-menu handlers read it later, and
    ''' header cells report an index of -1.
    ''' </summary>
    Private Sub dgvKFieldList_CellMouseEnter(sender As Object, e As DataGridViewCellEventArgs) Handles dgvKFieldList.CellMouseEnter
        myMouseLocation = e
    End Sub

    ''' <summary>
    ''' handler to valid if the inputs are in invalid status
    ''' </summary>
    ''' <param name="sender">holds the sender object</param>
    ''' <param name="e">holds the DataGridViewCellValidatingEventArgs arguments with the sender</param>
    Private Sub dgvKFieldList_CellValidating(sender As Object, e As DataGridViewCellValidatingEventArgs) Handles dgvKFieldList.CellValidating
        Try
            ' The row's status checkbox decides whether where-from is required; rows whose status
            ' is unchecked are not validated at all.
            Dim rowStatus As Boolean = CBool(dgvKFieldList.Rows(e.RowIndex).Cells("colStatus").FormattedValue)
            Dim formattedValue As String = CStr(e.FormattedValue)
            ' The edit is never cancelled here; an empty where-from only gets ErrorText, which
            ' marks the cell while still letting the user leave it.
            If dgvKFieldList.Columns(e.ColumnIndex).Name = "colWherefrom" And rowStatus Then
                If formattedValue = "" Then
                    dgvKFieldList.Rows(e.RowIndex).Cells(e.ColumnIndex).ErrorText = gRM.GetString("sMandatoryField")
                Else
                    ' Clearing the text removes an error left from an earlier empty entry once a
                    ' value is supplied.
                    dgvKFieldList.Rows(e.RowIndex).Cells(e.ColumnIndex).ErrorText = ""
                End If
            End If
        Catch ex As Exception
            gLogManager.Print("[Exception Error] Exception is thrown in CellValidating in frmKFieldSetup, Error Message:" & ex.Message)
            MessageBox.Show(ex.Message, My.Application.Info.AssemblyName, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub dgvKFieldList_CellValueChanged(sender As Object, e As DataGridViewCellEventArgs) Handles dgvKFieldList.CellValueChanged
        ' Header cells raise this event with negative indices, which would make the Rows and
        ' Columns lookups below fail.
        If e.RowIndex < 0 Or e.ColumnIndex < 0 Then Exit Sub

        ' An empty catalog makes the predefined value free input (editable, AntiqueWhite); any
        ' catalog entry locks it (read-only, LightGray).
        If dgvKFieldList.Columns(e.ColumnIndex).Name = "colCatalog" Then
            If CStr(dgvKFieldList.Rows(e.RowIndex).Cells(e.ColumnIndex).FormattedValue) = "" Then
                'when the catalog is invalid, then it is a free user input for predefined value
                dgvKFieldList.Rows(e.RowIndex).Cells("colPredefinedValue").ReadOnly = False
                dgvKFieldList.Rows(e.RowIndex).Cells("colPredefinedValue").Style.BackColor = Color.AntiqueWhite
            Else
                dgvKFieldList.Rows(e.RowIndex).Cells("colPredefinedValue").ReadOnly = True
                dgvKFieldList.Rows(e.RowIndex).Cells("colPredefinedValue").Style.BackColor = Color.LightGray
            End If
        End If
    End Sub

#End Region

#Region "Save and Save as relatives"

    ''' <summary>
    ''' save the current key field list to configuration file name defined in myCurrentFullCfgFileName
    ''' </summary>
    Private Sub Save()
        ' An empty name means the file was never saved, which is how CreateKFieldSettingFile
        ' leaves it, so Save routes to the dialog instead.
        If String.IsNullOrEmpty(myCurrentFullCfgFileName) Then
            'the last file name value is not readable which probably be a new file
            SaveAs()
            Exit Sub
        End If
        ' With a known name the grid is written straight away; the where-from error check that
        ' SaveAs performs is not run on this path.
        SaveDataGridToFile()
    End Sub

    ''' <summary>
    ''' open up Save As file dialog and save the current key field list to a file of user's input
    ''' </summary>
    Private Sub SaveAs()
        ' Blocks the dialog entirely while the where-from column reports an error, so no file name
        ' is chosen and nothing is written.
        If CheckForErrorInColWhereFrom() Then
            MessageBox.Show(gRM.GetString("sOperatorMessage2"), My.Application.Info.AssemblyName, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If

        Dim fileDialog As SaveFileDialog = New SaveFileDialog
        ' Opens in the "Settings" subfolder of the library's visible data path.
        fileDialog.InitialDirectory = System.IO.Path.Combine(PcdQdas_ObjectLibrary.FileManager.GetSystemVisibleDataPath(True), "Settings")
        fileDialog.CheckPathExists = True
        fileDialog.DefaultExt = "*.xml"
        ' Two filter entries: configuration files matching "*.qdascfg.xml" and all files.
        fileDialog.Filter = gRM.GetString("sQdasKeyConfigFile") & " (*.qdascfg.xml)|*.qdascfg.xml|" & gRM.GetString("sAllFiles") & " (*.*)|*.*"
        ' Only a confirmed dialog replaces the stored file name; on cancel the previous name and
        ' dirty state are left as they were.
        If fileDialog.ShowDialog() <> DialogResult.Cancel Then
            myCurrentFullCfgFileName = fileDialog.FileName
            fileDialog = Nothing
            SaveDataGridToFile()
        Else
            'cancel
            Exit Sub
        End If
    End Sub

    ''' <summary>
    ''' set the pending save to be true or false
    ''' </summary>
    ''' <param name="isDirty">hold the value either True or False</param>
    Public Sub SetFileDirty(isDirty As Boolean)
        ' Every change of the flag refreshes the caption, so the "*" marker always matches
        ' isFileDirty.
        isFileDirty = isDirty

        UpdateWindowsTitle()
    End Sub

    ''' <summary>
    ''' update the window title
    ''' </summary>
    Private Sub UpdateWindowsTitle()
        ' Example: dirty with file "Keys.qdascfg.xml" gives "<dialog title> -
        ' [Keys.qdascfg.xml*]"; an unsaved new file shows the localized new-file text instead of a
        ' path.
        Dim dirtyFile As String = ""
        If isFileDirty Then
            dirtyFile = "*"
        End If

        If String.IsNullOrEmpty(myCurrentFullCfgFileName) Then
            Me.Text = myDialogTitle & " - [" & gRM.GetString("sNewFile") & dirtyFile & "]"
        Else
            Me.Text = myDialogTitle & " - [" & myCurrentFullCfgFileName & dirtyFile & "]"
        End If
    End Sub

#End Region

#Region "Load and create key field setting relative"

    ''' <summary>
    ''' method to update the status bar according to the given input
    ''' </summary>
    ''' <param name="message">holds the string to be displayed at status bar</param>
    Private Sub UpdateStatusMessage(message As String)
        StatusMessage.Text = message
        ' Forces an immediate repaint, because the loading work that follows runs on the UI thread
        ' and would otherwise hold back the message.
        StatusStripSetupKField.Refresh()
    End Sub

    Private Function IsUpdateRequired(keyFieldList As CollectionKeyFields) As Boolean
        ' Returns True at the first supported key missing from the loaded list; keys present only
        ' in the file never trigger an update.
        Dim getSupportedList = QdasFileService.CreateDefaultKeyFieldsList(frmMain.GetPcdmisCulture())
        For Each keyfield In getSupportedList
            If Not keyFieldList.ContainKey(keyfield.Key) Then
                Return True
            End If
        Next
        Return False
    End Function

    Private Sub UpdateKeyFieldListWithLatestSupported(keyFieldList As CollectionKeyFields)
        Dim getSupportedList = QdasFileService.CreateDefaultKeyFieldsList(frmMain.GetPcdmisCulture())
        ' build the list in the order of the supported key fields, keeping existing settings
        Dim newKeyFieldList = New CollectionKeyFields
        For Each keyfield In getSupportedList
            If Not keyFieldList.ContainKey(keyfield.Key) Then
                newKeyFieldList.Add(keyfield)
            Else
                newKeyFieldList.Add(keyFieldList.Search(keyfield.Key))
            End If
        Next

        ' Clear then AddRange rewrites the caller's collection in place, which is how
        ' LoadKFieldSettingFile receives the upgraded list without a return value.
        keyFieldList.Clear()
        keyFieldList.AddRange(newKeyFieldList)
    End Sub

    ''' <summary>
    ''' load the keyfield setting based on myCurrentFullCfgFileName value
    ''' </summary>
    Private Sub LoadKFieldSettingFile()
        Try
            Cursor = Cursors.WaitCursor

            ' The grid is emptied first, so a failed load leaves no stale rows from the previous
            ' file.
            dgvKFieldList.Rows.Clear()
            UpdateStatusMessage(gRM.GetString("sLoadingKFieldSettings") & "...")

            Dim keyFieldList = CollectionKeyFields.XmlDeserializeKeyFields(myCurrentFullCfgFileName)
            Dim isListUpdated = False
            ' If the user declines the upgrade, the file's list is shown as it is and the form is
            ' not marked dirty.
            If IsUpdateRequired(keyFieldList) Then
                If (MessageBox.Show(gRM.GetString("WarningCfgFileOutOfDate"), My.Application.Info.AssemblyName, MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation) = DialogResult.Yes) Then
                    UpdateKeyFieldListWithLatestSupported(keyFieldList)
                    isListUpdated = True
                End If
            End If

            If Not keyFieldList Is Nothing And keyFieldList.Count > 0 Then
                ' it is a valid list and has at least one key field item
                ' updating form and datagridview with the key fields
                FillUpDataGrid(keyFieldList)
                VerifyDataGrid()
                MarkCustomValuesForMaxLength()
                ' The form is marked dirty only when the list was upgraded, so the user is asked
                ' to save the added keys; an unchanged load starts clean.
                SetFileDirty(isListUpdated)
                menuSave.Enabled = True
                ToolButtonSave.Enabled = True
            End If
        Catch ex As Exception
            ' Every failure in loading, deserialization included, ends in this one generic
            ' message; the exception itself is neither logged nor shown.
            MessageBox.Show(gRM.GetString("sFailedToOpenCfgFile"), My.Application.Info.AssemblyName, MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            ' Runs on success and failure alike, so the status text and cursor are always
            ' restored.
            UpdateStatusMessage("")
            Cursor = Cursors.Default
        End Try
    End Sub


    ''' <summary>
    ''' create a new key field setting config file
    ''' </summary>
    Private Function CreateKFieldSettingFile() As Boolean
        ' Returns True once the grid is filled from the supported key list and False if any step
        ' throws.
        Try
            Cursor = Cursors.WaitCursor

            UpdateStatusMessage(gRM.GetString("sCreatingNewKFieldSettings") & "...")
            ' The empty name marks the file as unsaved: the title shows the new-file text and Save
            ' will open the SaveAs dialog.
            myCurrentFullCfgFileName = ""    'give a new unsaved file name
            dgvKFieldList.Rows.Clear()

            ' Note we will pass in all supported list of key fields here
            FillUpDataGrid(CType(supportedKeyFieldList.Clone, CollectionKeyFields))

            VerifyDataGrid()

            MarkCustomValuesForMaxLength()
            ' A new file starts dirty, so it is flagged as unsaved until the user saves it.
            SetFileDirty(True)
            menuSave.Enabled = True
            ToolButtonSave.Enabled = True

            Return True
        Catch ex As Exception
            MessageBox.Show(gRM.GetString("sFailedToCreateNewQdasCfgFile"), My.Application.Info.AssemblyName, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        Finally
            ' Runs even on failure; since the name was already cleared, the title then shows the
            ' new-file text.
            UpdateWindowsTitle()
            UpdateStatusMessage("")
            Cursor = Cursors.Default
        End Try

    End Function

#End Region

End Class
