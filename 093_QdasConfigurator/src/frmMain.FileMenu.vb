' Handles the main form's File and Setup menu actions: creating, opening, closing, saving and
' reloading Q-DAS data files, the recent-files list, and catalog setup. Each handler that loads a
' file first closes any open one through CloseFile and stops if that returns False. OpenFile is
' the shared load step: it sets actionStatus, the global data file name and the file watcher. The
' watcher's Changed handler offers to reload the open file when its last write time differs from
' the time recorded in OpenFile, and uses isFileBeingWatched to ignore further events while its
' prompt is up. Option Compare Text makes = and <> string comparisons in this file
' case-insensitive.
Option Compare Text

Imports System.IO
Imports PcdQdas_ObjectLibrary

Partial Class frmMain
    Inherits System.Windows.Forms.Form

#Region "Class Variables"

#End Region
    ''' <summary>
    ''' Builds a fresh default data file in the hidden data folder and opens it as an unsaved
    ''' document. The PC-DMIS objects are released in Finally, which also runs on each Exit Sub
    ''' inside the Try, including when initialization fails.
    ''' </summary>
    Private Sub NewFileMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles NewFileToolButton.Click, menuNew.Click
        Dim newDataFileName As Object

        Try
            gLogManager.Print("[UserAction] Click on File|New button menu.")

            If Not InitializePcdmisObjects(FileManager.VersionString) Then
                Exit Sub
            End If

            '1. close app data file if it is open.

            If actionStatus = ActionStatusEnum.FileOpened Then
                ' If the user cancels or the close fails, creation stops and the current file
                ' stays open.
                If Not CloseFile() Then
                    Exit Sub
                End If
            End If

            dgvPartData.Enabled = True
            dgvSubCatalogData.Enabled = True
            dgvCharacteristicsData.Enabled = True

            ' Ends any cell edit still in progress so no half-typed value is carried into the
            ' reset below.
            dgvSubCatalogData.EndEdit()
            dgvCharacteristicsData.EndEdit()
            dgvPartData.EndEdit()

            ResetErrorCount()
            UpdateErrorCounterOnStatusbar()

            Cursor = Cursors.WaitCursor
            UpdateStatusMessage(gRM.GetString("sCreatingNewQdasData") + "...")
            ' Marks creation as in progress; every branch below replaces this with FileOpened or
            ' IdleWithoutFileOpened.
            actionStatus = ActionStatusEnum.FileBeingCreated

            newDataFileName = Path.Combine(FileManager.GetSystemHiddenDataPath, "Default.QdasData.xml")
            ' Any leftover default file is deleted so CreateDefaultQdasDataXmlFile always writes
            ' into an empty slot.
            If File.Exists(newDataFileName) Then
                File.Delete(newDataFileName)
            End If
            If CreateDefaultQdasDataXmlFile(newDataFileName) Then
                '5. Open new app data file 
                If Not OpenFile(newDataFileName, True) Then
                    actionStatus = ActionStatusEnum.IdleWithoutFileOpened
                    DisableControls()
                    Exit Sub
                End If
                ' The new document exists only as the scratch file, so it is flagged dirty until
                ' the user saves it elsewhere.
                SetFileDirty(True)
                actionStatus = ActionStatusEnum.FileOpened
                UpdateErrorCounterOnStatusbar()
                UpdateWindowsTitle()
                UpdateStatusMessage(gRM.GetString("sNewFileCreated"))
                EnableControls()
                ' New files are tagged as coming from the PC-DMIS routine; the open and close
                ' paths set Unknown instead.
                dataSourceType = DataSourceTypeEnum.PcdmisRoutine
            Else
                actionStatus = ActionStatusEnum.IdleWithoutFileOpened
                DisableControls()
            End If


        Catch ex As Exception
            gLogManager.Print("[Exception Error] Exception is thrown in NewFileMenuItem.Click event of frmMain, Error Message:" + ex.Message)
            MessageBox.Show(ex.Message, "NewFileMenuItem_Click",
                MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            ReleasePcdmisObjects()
            Cursor = Cursors.Default
        End Try

    End Sub
    ''' <summary>
    ''' Loads a data file and, on success, makes it the active document and starts watching its
    ''' folder. The result is returned by assigning the function name; there is no Catch, so a load
    ''' exception reaches the caller's handler after Finally restores the cursor and status text.
    ''' </summary>
    Private Function OpenFile(ByVal fileName As String, Optional ByVal isDefault As Boolean = False) As Boolean
        Try
            Cursor = Cursors.WaitCursor
            UpdateStatusMessage(gRM.GetString("sLoadingQdasDataFile"))

            If (LoadQdasDataFile(fileName)) Then
                'This operation should not be performed when file is loaded
                'programatically when new file is created.
                If Not isDefault Then
                    ' For the default scratch file the global name keeps its current value.
                    gQdasDataFileName = fileName
                End If
                OpenFile = True
                actionStatus = ActionStatusEnum.FileOpened
                SetupContextMenus()
                UpdateWindowsTitle()
                EnableControls()
                If gValidateManualInput Then
                    ' The K2001 duplicate check runs only when manual-input validation is on; a
                    ' duplicate only warns, and the file stays open.
                    If Not VerifyDuplicationsForK2001() Then
                        MessageBox.Show(gRM.GetString("sK2001IsDuplicated"), gRM.GetString("sQdasConfigurator"), MessageBoxButtons.OK)
                    End If
                End If
                '===================================================
                'Set up File watcher for exterrnal data file change
                '===================================================
                '++Record the LastChanged time for the file
                '++It may just refresh and reload the file change due to saving but not changes
                gQdasDataFileLastWriteTime = IO.File.GetLastWriteTime(fileName)
                ' The watcher covers the whole folder; OnQdasDataFileChanged then ignores any path
                ' other than gQdasDataFileName.
                fileWatcherQdasDataFile.Path = Path.GetDirectoryName(fileName)
                fileWatcherQdasDataFile.IncludeSubdirectories = False
                fileWatcherQdasDataFile.Filter = "*.qdasdata.xml"

                ' Only last-write changes raise events, so renames or attribute changes don't
                ' trigger a reload prompt.
                fileWatcherQdasDataFile.NotifyFilter = (NotifyFilters.LastWrite)

                ' Events are enabled last so none fire against a half-configured watcher.
                fileWatcherQdasDataFile.EnableRaisingEvents = True
            Else
                ' A failed load clears the global name, even for the default file, leaving no
                ' stale path behind.
                gQdasDataFileName = String.Empty
                Return False
            End If


        Finally
            Cursor = Cursors.Default
            UpdateStatusMessage(gRM.GetString("sReady"))
        End Try
    End Function
    ''' <summary>
    ''' Shows an open dialog and replaces the current file with the chosen one. The dialog comes
    ''' before CloseFile, so cancelling it leaves the open file untouched.
    ''' </summary>
    Private Sub OpenFileMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles OpenFileToolButton.Click, menuOpen.Click
        gLogManager.Print("[UserAction] Click on File|Open menu.")
        Dim fd As OpenFileDialog = New OpenFileDialog()

        fd.Filter = gRM.GetString("sQdasDataFile") + "(*.QdasData.xml)|*.QdasData.xml"

        Try
            ' Pre-selects the data file that belongs to the active part program when it exists;
            ' any exception here is swallowed so the dialog still opens with its defaults.
            Dim qdasDataFileName As String = CStr(CreateQdasDataFileName(GetActivePartProgramFileName()))
            If File.Exists(qdasDataFileName) Then
                fd.InitialDirectory = FileManager.GetPath(GetActivePartProgramFileName)
                fd.FileName = FileManager.GetFileName(qdasDataFileName, False, "")
            End If
        Catch dirEx As Exception

        End Try

        Try
            If fd.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                If actionStatus = ActionStatusEnum.FileOpened Then
                    If Not CloseFile() Then
                        Exit Sub
                    End If
                End If
                OpenQdasDataFile(fd.FileName)
                dataSourceType = DataSourceTypeEnum.Unknown
            End If
        Catch ex As Exception
            gLogManager.Print("[Exception Error] Exception is thrown in OpenFileMenuItem.Click event of frmMain, Error Message:" + ex.Message)
            MessageBox.Show(ex.Message, "OpenFileMenuItem_Click",
                MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub
    ''' <summary>
    ''' Offers to reload the open data file after another process writes it. Local unsaved edits are
    ''' thrown away on Yes.
    ''' </summary>
    Private Sub OnQdasDataFileChanged(ByVal sender As Object, ByVal e As System.IO.FileSystemEventArgs) Handles fileWatcherQdasDataFile.Changed
        Try
            ' Re-entry guard: while the prompt below is shown, further Changed events for the same
            ' write exit here.
            If isFileBeingWatched Then
                Exit Sub
            End If

            ' Case-insensitive path match; other data files in the watched folder are ignored.
            If String.Compare(e.FullPath, gQdasDataFileName, True) <> 0 Then
                Exit Sub
            End If

            '=====================================================================
            'Get the last written time of the modified file and check whether the last changed time is changed or not
            '+If not, return.  If yes, continue the following code
            '=====================================================================
            Dim newLastWritenTime As DateTime = IO.File.GetLastWriteTime(e.FullPath)
            ' An unchanged write time means nothing new was written, so repeated events for one
            ' write are dropped.
            If DateTime.Compare(gQdasDataFileLastWriteTime, newLastWritenTime) = 0 Then
                Exit Sub
            End If

            ' Set before the modal prompt and reset on every exit path below, including the Catch.
            isFileBeingWatched = True
            '1. Record the last write time of the modified data file.
            gQdasDataFileLastWriteTime = IO.File.GetLastWriteTime(e.FullPath)
            '2. Display asking box
            Dim changeMessage As String

            If (isFileDirty) Then
                ' A different message is used when the in-memory data also has unsaved edits that
                ' a reload would lose.
                changeMessage = e.FullPath + vbCrLf + vbCrLf + gRM.GetString("FileChangedExternallyWithUnSavedChangesLocally")
            Else
                changeMessage = e.FullPath + vbCrLf + vbCrLf + gRM.GetString("FileChangedExternally")
            End If

            If MessageBox.Show(Me, changeMessage, gRM.GetString("sQdasConfigurator"), MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
                ' close the setup window if it is open
                If frmKFieldSetup IsNot Nothing Then
                    frmKFieldSetup.Close()
                End If

                ' ToList takes a snapshot, because closing forms changes Application.OpenForms
                ' while it is being looped over.
                For Each form As Form In Application.OpenForms.Cast(Of Form)().ToList()
                    ' Every open form except this main form is closed, so no child window keeps
                    ' data from the file being replaced.
                    If form.Name <> Me.Name Then
                        form.Hide()
                        form.Close()
                    End If
                Next

                '3. Data is not imported yet so close current file without asking saving file.
                If actionStatus = ActionStatusEnum.FileOpened Then
                    ' Clearing the dirty flag first means CloseFile discards the local edits.
                    SetFileDirty(False)
                    If Not CloseFile() Then
                        ' If the close fails, the reload is abandoned and the guard is released.
                        isFileBeingWatched = False
                        Exit Sub
                    End If
                End If
                OpenQdasDataFile(e.FullPath)
                dataSourceType = DataSourceTypeEnum.Unknown
            End If
            ' On No the new write time is already recorded, so the same external change is not
            ' asked about again.
            isFileBeingWatched = False
        Catch ex As Exception
            isFileBeingWatched = False
            gLogManager.Print("[Exception Error] Exception is thrown in OnQdasDataFileChanged of frmMain, Error Message:" + ex.Message)
            MessageBox.Show(ex.Message, "OnQdasDataFileChanged",
                MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub
    Private Sub CloseFileToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles menuClose.Click
        Try
            gLogManager.Print("[UserAction] Click on File|Close menu.")

            ' The controls are disabled only when CloseFile reports success; a cancelled close
            ' leaves the form as it was.
            If CloseFile() Then
                DisableControls()
                UpdateStatusMessage(gRM.GetString("sFileClosed"))
                dataSourceType = DataSourceTypeEnum.Unknown
            End If
        Catch ex As Exception
            gLogManager.Print("[Exception Error] Exception is thrown in CloseFileToolStripMenuItem.Click event of frmMain, Error Message:" + ex.Message)
            MessageBox.Show(ex.Message, "CloseFileToolStripMenuItem_Click",
                MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub SaveMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles SaveToolButton.Click, menuSave.Click
        Try
            gLogManager.Print("[UserAction] Click on File|Save menu.")

            ' The status bar reports SaveFile's own result; exceptions go to the Catch instead.
            If SaveFile() Then
                UpdateStatusMessage(gRM.GetString("sFileSavedSuccessfully"))
            Else
                UpdateStatusMessage(gRM.GetString("sFailedToSaveFile"))
            End If

        Catch ex As Exception
            gLogManager.Print("[Exception Error] Exception is thrown in SaveMenuItem.Click event of frmMain, Error Message:" + ex.Message)
            MessageBox.Show(ex.Message, "SaveMenuItem_Click",
                MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub
    ''' <summary>
    ''' Saves the current data under a path the user picks. The dialog starts from the open file's
    ''' location, or else from the active part program's path.
    ''' </summary>
    Private Sub SaveAsMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles menuSaveAs.Click
        Try
            gLogManager.Print("[UserAction] Click on File|Save As menu.")

            Dim fd As SaveFileDialog = New SaveFileDialog()
            fd.Filter = gRM.GetString("sQdasConfigFile") + " " + "(*.QdasData.xml)|*.QdasData.xml|" + gRM.GetString("sAllFiles") + " (*.*)|*.*"
            If actionStatus = ActionStatusEnum.FileOpened And gQdasDataFileName <> "" Then
                fd.InitialDirectory = FileManager.GetPath(gQdasDataFileName)
                fd.FileName = FileManager.GetFileName(gQdasDataFileName, False, "")
            Else
                If gPcdActivePartName IsNot Nothing Then
                    ' Drops the last four characters (the part program's extension) and appends
                    ' the data suffix, e.g. C:\Parts\Bracket.PRG gives Bracket.QdasData.xml in
                    ' C:\Parts.
                    fd.InitialDirectory = FileManager.GetPath(gPcdActivePartName.Substring(0, gPcdActivePartName.Length - 4) + ".QdasData.xml")
                    fd.FileName = FileManager.GetFileName(gPcdActivePartName.Substring(0, gPcdActivePartName.Length - 4) + ".QdasData.xml", False, "")
                End If
            End If
            If (fd.ShowDialog() = DialogResult.OK) Then
                ' The global name switches to the chosen path before SaveFile runs, and it stays
                ' switched even if SaveFile returns False, since that result is ignored.
                gQdasDataFileName = fd.FileName
                SaveFile()
            End If
        Catch ex As Exception
            gLogManager.Print("[Exception Error] Exception is thrown in SaveAsMenuItem.Click event of frmMain, Error Message:" + ex.Message)
            MessageBox.Show(ex.Message, "SaveAsMenuItem_Click",
                MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub
    ''' <summary>
    ''' True when the data file sits in the part program's folder and shares its root name, ignoring
    ''' case. The root is found by cutting 4 characters from the part name and 13 (the length of
    ''' ".QdasData.xml") from the data name, so Bracket.PRG and Bracket.QdasData.xml both give
    ''' Bracket. A name shorter than its suffix makes Substring throw to the caller.
    ''' </summary>
    Public Function QdasDataFileMatchWithPartProgram() As Boolean
        Dim activePartProgramPath As String = FileManager.GetPath(gPcdActivePartName)
        Dim qdasDataFilePath As String = FileManager.GetPath(gQdasDataFileName)
        Dim activePartProgramFileNameRoot As String = FileManager.GetFileName(gPcdActivePartName, False, "")
        activePartProgramFileNameRoot = activePartProgramFileNameRoot.Substring(0, activePartProgramFileNameRoot.Length - 4)
        Dim qdasDataFileNameRoot As String = FileManager.GetFileName(gQdasDataFileName, False, "")
        qdasDataFileNameRoot = qdasDataFileNameRoot.Substring(0, qdasDataFileNameRoot.Length - 13)
        If activePartProgramPath.ToUpper <> qdasDataFilePath.ToUpper Or activePartProgramFileNameRoot.ToUpper <> qdasDataFileNameRoot.ToUpper Then
            Return False
        Else
            Return True

        End If

    End Function
    ''' <summary>
    ''' Fills the ByRef lists with the characteristics and header items that differ between the
    ''' active part program and the loaded data. A list is assigned only when its kind of difference
    ''' is reported; otherwise the caller's value is left unchanged.
    ''' </summary>
    Public Sub PrepareForUpdatingData(ByRef addedItems As CollectionCharacteristicsData,
                                     ByRef removedItems As CollectionCharacteristicsData,
                                      ByRef modifiedItems As CollectionCharacteristicsData,
                                      ByRef modifiedHeaderItems As List(Of HeaderItem))
        Dim isHeaderInfoModified As Boolean = False
        Dim isCharValueModified As Boolean = False
        Dim isCharDataAdded As Boolean = False
        Dim isCharDataRemoved As Boolean = False


        ' Get differences from the active part Program and the qdas data
        If CheckDifferenceBetweenQDasDataAndPartProgram(isHeaderInfoModified, isCharValueModified, isCharDataAdded, isCharDataRemoved) Then

            ' Added/Removed characteristics in the Program which are not available in the Import
            If isFileDirty Then
                ' reserve the in-edit changes befor refreshing
                myQdasData.PartData = ReadPartDataFromDataGridView()
                ' The grids are copied back into myQdasData first so the comparisons below see
                ' unsaved edits, not the last loaded values.
                myQdasData.CharacteristicsData = ReadCharDataFromDataGridView()
            End If

            If isCharDataAdded Then
                addedItems = CheckAddedCharacteristicDataList()
            End If

            If isCharDataRemoved Then
                removedItems = CheckRemovedCharacteristicDataList()
            End If

            If isCharValueModified Then
                modifiedItems = CheckModifiedCharacteristicDataList()
            End If

            If isHeaderInfoModified Then
                modifiedHeaderItems = GetModifiedHeaderItems()
            End If

        End If

    End Sub
    ''' <summary>
    ''' Opens the update window modeless, owned by this form, and passes this form to it.
    ''' </summary>
    Private Sub UpdateQdasDataMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles UpdateToolButton.Click, menuUpdate.Click
        Try


            gLogManager.Print("[UserAction] Click on File|New Update menu.")

            Dim updateInstance As FormUpdate
            'Create a instance of form Update
            updateInstance = New FormUpdate(Me)
            ' open the Update Window
            updateInstance.Show(Me)
        Catch ex As Exception
            gLogManager.Print("[Exception Error] Exception is thrown in UpdateQdasDataMenuItem.Click event of frmMain, Error Message:" + ex.Message)
            MessageBox.Show(ex.Message, "UpdateQdasDataMenuItem_Click",
                MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub
    Private Sub UpdateRecentFileMenuItem()
        menuRecentFiles.DropDownItems.Clear()

        Dim systemVisibleDataPath = FileManager.GetSystemHiddenDataPath
        If Not Directory.Exists(systemVisibleDataPath) Then
            ' The folder is created even when no history exists yet, and the method then returns
            ' with an empty submenu.
            Directory.CreateDirectory(systemVisibleDataPath)
        End If


        Dim historyFileName = Path.Combine(systemVisibleDataPath, "RecentFiles.history")
        If Not File.Exists(historyFileName) Then
            Return
        End If

        Dim readFile As New StreamReader(historyFileName)
        Dim curLine As String
        Dim itemIndex As Integer = 0
        Dim tempArrayList As New ArrayList

        While readFile.Peek >= 0
            curLine = readFile.ReadLine
            tempArrayList.Add(curLine)
            itemIndex += 1
        End While

        'Insert the item in reverse order
        For index As Integer = 0 To 7
            ' Skips slots past the start of the list when the history holds fewer than eight
            ' lines.
            If tempArrayList.Count - index - 1 >= 0 Then
                ' The "(&n)" suffix adds a keyboard accelerator; menuItem_Click cuts the text at
                ' "(&" to get the path back.
                Dim item = New ToolStripMenuItem(CStr(tempArrayList(tempArrayList.Count - index - 1)) + "(&" + (index + 1).ToString() + ")")
                ' The submenu was just cleared, so inserting at index appends the items in order.
                menuRecentFiles.DropDownItems.Insert(index, item)
                AddHandler item.Click, New EventHandler(AddressOf menuItem_Click)
            End If
        Next

        readFile.Close()
    End Sub
    ''' <summary>
    ''' The list is rebuilt each time the File menu opens, so it reflects changes made since the
    ''' last opening.
    ''' </summary>
    Private Sub FileMenuItem_DropDownOpening(sender As System.Object, e As System.EventArgs) Handles menuFile.DropDownOpening
        UpdateRecentFileMenuItem()
    End Sub
    ''' <summary>
    ''' Opens the recent file whose menu text was clicked, or offers to remove a missing entry from
    ''' the history.
    ''' </summary>
    Private Sub menuItem_Click(sender As System.Object, e As System.EventArgs)
        Try

            Dim fileName As String = CType(sender, ToolStripMenuItem).Text

            ' Ordinal search for the accelerator suffix added in UpdateRecentFileMenuItem; the
            ' text before it is the stored path.
            Dim index As Integer = fileName.IndexOf("(&", StringComparison.Ordinal)
            fileName = fileName.Substring(0, index)

            ' The current file is closed before the existence check, so clicking a missing entry
            ' still closes what was open.
            If actionStatus = ActionStatusEnum.FileOpened Then
                If Not CloseFile() Then
                    Exit Sub
                End If
            End If
            If System.IO.File.Exists(fileName) Then
                OpenQdasDataFile(fileName)
            Else
                If MessageBox.Show(String.Format(gRM.GetString("sRemoveReferenceFromRecentList"), fileName), gRM.GetString("sQdasConfigurator"), MessageBoxButtons.YesNo, MessageBoxIcon.Question) = System.Windows.Forms.DialogResult.Yes Then
                    FileHistoryManager.RemoveFileFromList(fileName)
                End If
            End If

        Catch ex As Exception
            gLogManager.Print("[Exception Error] Exception is thrown in menuItem.Click in frmMain, Error Message:" + ex.Message)
            MessageBox.Show(ex.Message, "menuItem_Click",
                MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub
    Private Sub ExitMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles menuExit.Click
        gLogManager.Print("[UserAction] Click on File|Exit menu.")
        Close()
    End Sub
    Private Sub SetupKFieldConfigurationMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles menuSetupKFieldConfiguration.Click
        Try

            gLogManager.Print("[UserAction] Click K-Field Setup menu in Setup Menu.")

            ' The main form is hidden while K-field setup is shown; OnQdasDataFileChanged closes
            ' frmKFieldSetup before a reload.
            frmKFieldSetup.Show()
            frmKFieldSetup.Activate()
            Me.Visible = False
        Catch ex As Exception
            gLogManager.Print("[Exception Error] Exception is thrown in SetupKFieldConfigurationMenuItem.Click event of frmMain, Error Message:" + ex.Message)
            MessageBox.Show(ex.Message, "SetupKFieldConfigurationMenuItem_Click",
                MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub
    ''' <summary>
    ''' Parses a Q-DAS catalog file and exports its items as XML files into destinationFolder. A
    ''' parse failure shows an error and exports nothing.
    ''' </summary>
    Private Sub convertQdasCatalogToXmlFiles(ByVal catalogFile As String, ByVal destinationFolder As String)
        Try
            Dim catalogParser As New QdasCatalogFileParser
            If catalogParser.ReadFile(catalogFile) Then
                catalogParser.ExportAllItemsToXmlFiles(destinationFolder)
            Else
                MessageBox.Show(gRM.GetString("sOperatorMessage3"), My.Application.Info.AssemblyName, MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If
        Catch ex As Exception
            gLogManager.Print("[Exception Error] Exception is thrown in ConvertQdasCatalogToXMLFiles of frmMain, Error Message:" + ex.Message)
            MessageBox.Show(ex.Message, "convertQdasCatalogToXmlFiles",
                MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Fills the sub-catalog grid with one row for each catalog that is used by an active K-field
    ''' and has an XML file in the current catalog's folder.
    ''' </summary>
    Public Sub SetupSubCatalogDataGridView()
        Dim catalogName As String

        ' With no current catalog set, catalogs are read from a folder named DefaultCatalog.
        If String.IsNullOrEmpty(My.Settings.CurrentCatalogFile) Then
            catalogName = "DefaultCatalog"
        Else
            catalogName = FileManager.GetFileName(My.Settings.CurrentCatalogFile, True, "")
        End If

        Dim catalogsFolder = Path.Combine(FileManager.GetSystemVisibleDataPath(False), "Catalogs", catalogName)

        ' Get all catalogs who are selected for K-Fields
        Dim employedCatalogNames As New List(Of String)
        For Each keyItem As classKeyField In gMyKeyList
            ' Only active K-fields with a catalog assigned count as using that catalog.
            If keyItem.Status = False Then
                Continue For
            End If

            If String.IsNullOrEmpty(keyItem.Catalog) Then
                Continue For
            End If

            employedCatalogNames.Add(keyItem.Catalog)

        Next

        Dim row As DataGridViewRow
        Dim subcatalog As classQdasSubCatalog
        Dim subCatalogId As String
        Dim tempTextBoxCell As DataGridViewTextBoxCell
        Dim tempComboBoxCell As DataGridViewComboBoxCell
        ' generate new rows in the dgvSubCatalogData corresponding each added catalog
        ' If there exists many subcatalogs (except the main catalog) then the ComboBox is available
        ' if the only the main catalog is added then the combobox is not available and only the catalogName is visible

        dgvSubCatalogData.Rows.Clear()
        For Each catalogId As String In classQdasMainCatalog.SubCatalogKeyMapping.Keys

            Dim catalogPath As String = System.IO.Path.Combine(catalogsFolder, catalogId + ".QdasCatalog.xml")
            ' Catalogs without a converted XML file are skipped silently.
            If Not IO.File.Exists(catalogPath) Then
                Continue For
            End If

            ' Deserialized the current catalog
            Dim qdasCatalog As classQdasMainCatalog = classQdasMainCatalog.XmlDeserializeclassQdasMainCatalog(catalogPath)
            subCatalogId = classQdasMainCatalog.SubCatalogKeyMapping(catalogId)
            If employedCatalogNames.Contains(catalogId) Then
                Dim tempKeyItem As classKeyField = gMyKeyList.SearchKeyWithCatalog(catalogId)
                Dim header As String = ""
                ' The tooltip stays blank when no key is found for the catalog.
                If tempKeyItem IsNot Nothing Then
                    Dim tempKey = tempKeyItem.Key
                    Dim tempFieldName As String = tempKeyItem.FieldName
                    header = String.Format(gRM.GetString("CatalogForKeys"), tempKey, tempFieldName)
                End If
                ' Add a Row into the dgvSubCatalogData
                row = New DataGridViewRow

                tempTextBoxCell = New DataGridViewTextBoxCell
                tempTextBoxCell.Value = subCatalogId
                tempTextBoxCell.ToolTipText = header
                row.Cells.Add(tempTextBoxCell)

                tempComboBoxCell = New DataGridViewComboBoxCell
                tempComboBoxCell.FlatStyle = FlatStyle.Popup
                tempComboBoxCell.DisplayStyle = DataGridViewComboBoxDisplayStyle.Nothing
                tempComboBoxCell.ToolTipText = header
                ' The main catalog is always option (0), followed by each sub-catalog as "(number)
                ' [name]".
                tempComboBoxCell.Items.Add(String.Format("(0) [{0}]", qdasCatalog.MainCatalogName))
                For Each subcatalog In qdasCatalog.SubCatalog
                    tempComboBoxCell.Items.Add(String.Format("({0}) [{1}]", subcatalog.SubCatalogNumber, subcatalog.CatalogName))
                Next
                row.Cells.Add(tempComboBoxCell)
                dgvSubCatalogData.Rows.Add(row)

            End If

        Next

    End Sub
    ''' <summary>
    ''' Switches to a catalog file chosen in the setup dialog, converts it to XML and reloads the
    ''' K-field settings. If a data file is open and the user agrees, the file is saved with the new
    ''' catalog name, then closed and reopened so its characteristics are rebuilt.
    ''' </summary>
    Private Sub SetupQDASCatalogFileMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles menuSetupQDASCatalog.Click
        Try


            gLogManager.Print("[UserAction] Click Q-DAS Catalog Setting menu in Setup Menu.")

            Dim catalogFile = My.Settings.CurrentCatalogFile
            Dim setupCatalogWindow As New frmQdasCatalogSetup(catalogFile, My.Settings.DefaultCatalogFile)
            If setupCatalogWindow.ShowDialog(Me) = DialogResult.OK Then

                ' Choosing the same file again, ignoring case and surrounding spaces, changes
                ' nothing.
                If String.Compare(My.Settings.CurrentCatalogFile.Trim, setupCatalogWindow.CurrentCatalogFileName.Trim, True) = 0 Then
                    Exit Sub
                End If

                My.Settings.CurrentCatalogFile = setupCatalogWindow.CurrentCatalogFileName
                My.Settings.DefaultCatalogFile = setupCatalogWindow.CurrentCatalogFileName
                ' Update the catalog name on the toolbar
                Call UpdateCurrentCatalogNameOnToolbar()

                ' Get catalog name to set the folder containing xml catalog files converted from the qdas catalog file
                Dim catalogFileName As String = Path.GetFileNameWithoutExtension(My.Settings.CurrentCatalogFile)
                Dim catalogFilePath As String = Path.Combine(gCatalogFolder, catalogFileName)
                ' The converted XML goes into a gCatalogFolder subfolder named after the catalog
                ' file without its extension.
                convertQdasCatalogToXmlFiles(My.Settings.CurrentCatalogFile, catalogFilePath)

                '2. Change K-field XML file name
                FillUpConfigFilesComboBox()

                SetActiveKFieldSettingFile(FileManager.GetFileName(My.Settings.strLastQdasConfigFileName, False, ""))

                If actionStatus = ActionStatusEnum.FileOpened AndAlso MessageBox.Show(gRM.GetString("sSaveChangesForCatalogFile"), gRM.GetString("sQdasConfigurator"), MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
                    If myQdasData.CatalogFile IsNot Nothing Then
                        myQdasData.CatalogFile.CatalogFullFileName = setupCatalogWindow.CurrentCatalogFileName
                    End If


                    SaveFile()
                    ' The path is kept before CloseFile so the same file can be reopened after the
                    ' K-field settings change.
                    Dim qdasDataFile = gQdasDataFileName
                    If CloseFile() Then
                        DisableControls()
                        UpdateStatusMessage(gRM.GetString("sFileClosed"))
                    End If
                    'Catalog has been changed.  All the K-Field characteristics are reloaded.  NOT SAVED
                    ChangeKFieldSettingFile()
                    OpenQdasDataFile(qdasDataFile)
                End If
            End If

        Catch ex As Exception
            gLogManager.Print("[Exception Error] Exception is thrown in SetupQDASCatalogFileMenuItem.Click event of frmMain, Error Message:" + ex.Message)
            MessageBox.Show(ex.Message, "SetupQDASCatalogFileMenuItem_Click",
                MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub
End Class
