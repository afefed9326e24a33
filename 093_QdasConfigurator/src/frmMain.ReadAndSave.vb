' Copies the form's grid contents back into the shared myQdasData object and writes it to a
' .QdasData.xml file, checks and highlights repeated K2001 values, closes the current file, and
' keeps the window title and command states current. SaveFile settles the target file name,
' rebuilds part and characteristic data from the grids, attaches the key config, catalog and key
' field settings, serializes, and then may call VerifyDuplicationsForK2001.
' VerifyDuplicationsForK2001 clears old highlights, collects duplicate row indexes, and colours
' those rows. Long grid passes run between LockDownMainWindow and UnlockMainWindow and report
' through the shared progress bar and status text. Option Compare Text makes = and <> string
' comparisons here case-insensitive, which affects column-name and file-number checks.
Option Compare Text

Imports PcdQdas_ObjectLibrary.FileManager
Imports PcdQdas_ObjectLibrary.FileConstants
Imports System.ComponentModel
Imports System.Text.RegularExpressions
Imports System.IO

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    ' Define myQdasData object which will be used when saving to the qdasdata.xml file


    Private Function ReadCharDataFromDataGridView() As PcdQdas_ObjectLibrary.CollectionCharacteristicsData
        ' There is no Catch, so exceptions reach the caller (SaveFile catches them). The Finally
        ' still restores the progress bar, cursors and status text, and unlocks the window.
        Try
            ' The progress maximum is the row count, so each grid row advances the bar by one.
            LockDownMainWindow() : MyProgressBar.Maximum = dgvCharacteristicsData.Rows.Count : MyProgressBar.Value = 0 : MyProgressBar.Visible = True
            UpdateStatusMessage(gRM.GetString("sSaveQdasDataFile") & "...")
            Dim newCharacteristicsDataList As New PcdQdas_ObjectLibrary.CollectionCharacteristicsData()
            ' The existing first element is added before any row. The sub-catalog loop below
            ' writes into it, and row n of the grid lands at index n+1.
            newCharacteristicsDataList.Add(myQdasData.CharacteristicsData.Item(0))
            For Each characteristicRowFromDataGridView As DataGridViewRow In dgvCharacteristicsData.Rows
                MyProgressBar.Value += 1
                ' / is floating-point division, and the result is rounded when stored as Integer.
                ' For example, row 2 of 3 gives 66.67, which becomes 67. An empty grid never
                ' enters the loop, so there is no division by zero.
                Dim iPercentage As Integer = (MyProgressBar.Value / MyProgressBar.Maximum) * 100
                UpdateStatusMessage(gRM.GetString("sSaveQdasDataFile") & " (" & iPercentage.ToString() & "%)...")
                ' DoEvents lets the progress bar and status label repaint during the loop. The
                ' grids and menus stay disabled by the lockdown, so the user cannot edit rows
                ' mid-read.
                System.Windows.Forms.Application.DoEvents()
                ' The row is matched to its characteristic by the PcdId cell text. The returned
                ' object is modified and then appended, so any properties with no grid column keep
                ' their earlier values. If no characteristic matches, the next line throws and the
                ' exception propagates.
                Dim characteristicDataToSave As PcdQdas_ObjectLibrary.classCharacteristicData = myQdasData.CharacteristicsData.SearchId(characteristicRowFromDataGridView.Cells("PcdId").FormattedValue.ToString())
                ' CmdCounter text is converted to Integer, and non-numeric text throws an
                ' InvalidCastException out of this method.
                characteristicDataToSave.CmdCounter = CInt(CType(characteristicRowFromDataGridView.Cells("CmdCounter").FormattedValue, String))
                characteristicDataToSave.UID = characteristicRowFromDataGridView.Cells("UID").FormattedValue
                characteristicDataToSave.Nominal = characteristicRowFromDataGridView.Cells("Nominal").FormattedValue
                characteristicDataToSave.UTol = characteristicRowFromDataGridView.Cells("UTol").FormattedValue
                characteristicDataToSave.LTol = characteristicRowFromDataGridView.Cells("LTol").FormattedValue
                characteristicDataToSave.FileNumber = characteristicRowFromDataGridView.Cells("FileNumber").FormattedValue
                characteristicDataToSave.OrderInFile = characteristicRowFromDataGridView.Cells("OrderInFile").FormattedValue

                'Set property values for rest of the characteristic data columns
                For Each cell As DataGridViewCell In characteristicRowFromDataGridView.Cells
                    ' The grid column name is used directly as the property name for
                    ' SetPropertyValue.
                    Dim nameOfColumn As String = dgvCharacteristicsData.Columns(cell.ColumnIndex).Name
                    ' These columns were assigned above or are not data (CmdTypePicture), so they
                    ' are skipped. Because of Option Compare Text, the names match regardless of
                    ' case.
                    If nameOfColumn = "CmdCounter" Or
                       nameOfColumn = "UID" Or
                       nameOfColumn = "CmdTypePicture" Or
                       nameOfColumn = "PcdId" Or
                       nameOfColumn = "Nominal" Or
                       nameOfColumn = "UTol" Or
                       nameOfColumn = "LTol" Or
                       nameOfColumn = "FileNumber" Or
                       nameOfColumn = "OrderInFile" Then Continue For

                    Dim valueInCell As String = cell.FormattedValue
                    ' Empty cells are skipped rather than cleared, so the property keeps whatever
                    ' value it already had.
                    If String.IsNullOrEmpty(valueInCell) Then Continue For
                    ' The key's Status in gMyKeyList decides the outcome. Enabled keys take the
                    ' cell text, while disabled keys are set to Nothing even when the grid shows a
                    ' value.
                    If gMyKeyList.Search(nameOfColumn).Status Then
                        characteristicDataToSave.SetPropertyValue(nameOfColumn, valueInCell)
                    Else
                        characteristicDataToSave.SetPropertyValue(nameOfColumn, Nothing)
                    End If
                Next

                ' Characteristics are appended in the current grid row order, so the saved order
                ' follows any sorting the user applied.
                newCharacteristicsDataList.Add(characteristicDataToSave)
            Next

            ' Column 0 of each sub-catalog row holds the key name and column 1 holds the combo
            ' box. The extracted number goes into the first element, and a blank result clears the
            ' key with Nothing.
            For Each subCatalogRowFromDataGridView As DataGridViewRow In dgvSubCatalogData.Rows
                Dim keyName As String = subCatalogRowFromDataGridView.Cells(0).FormattedValue
                Dim valueInCell As String = ReadSubCatalogNumberFromComboBoxCell(subCatalogRowFromDataGridView.Cells(1))
                If String.IsNullOrEmpty(valueInCell) Then
                    newCharacteristicsDataList.Item(0).SetPropertyValue(keyName, Nothing)
                Else
                    newCharacteristicsDataList.Item(0).SetPropertyValue(keyName, valueInCell)
                End If
            Next

            ' The Finally block runs before the caller receives this list.
            Return newCharacteristicsDataList
        Finally
            MyProgressBar.Value = 0 : MyProgressBar.Visible = False
            Me.Cursor = Cursors.Default
            dgvCharacteristicsData.Cursor = Cursors.Default
            dgvPartData.Cursor = Cursors.Default
            UpdateStatusMessage(gRM.GetString("sReady"))
            UnlockMainWindow()
        End Try
    End Function


    ''' <summary>
    ''' Returns the first number in parentheses that is not exactly "0", or "" if there is none. For
    ''' example, "(0) none" gives "" and "(12) text (3)" gives "12".
    ''' </summary>
    Private Function ReadSubCatalogNumberFromComboBoxCell(ByVal comboBoxCell As DataGridViewComboBoxCell) As String
        Dim subCatalogNumber As Object = ""
        Dim valueInCell As String = comboBoxCell.FormattedValue.ToString()
        If Not String.IsNullOrEmpty(valueInCell) Then
            ' A match includes the parentheses, so Trim removes them. "(007)" therefore yields
            ' "007", which passes the "0" test.
            Dim regexNumberInParentheses As New System.Text.RegularExpressions.Regex("\((\d+)\)")
            Dim regexMatches As MatchCollection = regexNumberInParentheses.Matches(valueInCell)
            For Each matchItem As Match In regexMatches
                Dim valueInParentheses = matchItem.Value.Trim("("c, ")"c)
                If valueInParentheses <> "0" Then
                    subCatalogNumber = valueInParentheses
                    Exit For
                End If
            Next
        End If
        Return subCatalogNumber
    End Function


    ''' <summary>
    ''' Colours the K2001 cell of each listed row index. The progress maximum is the number of
    ''' duplicates, and only listed rows advance the bar.
    ''' </summary>
    Public Sub HighlightDuplicatesForK2001(ByVal duplicatedRows As List(Of Integer))
        Me.Cursor = Cursors.WaitCursor
        UpdateStatusMessage(gRM.GetString("sHighlightDuplicatesForK2001") & "...")
        LockDownMainWindow()
        MyProgressBar.Value = 0
        MyProgressBar.Visible = True
        MyProgressBar.Maximum = duplicatedRows.Count

        ' Indexes are grid positions recorded by AreK2001ItemsDuplicated, so the grid must not be
        ' re-sorted between the two calls.
        For iRow As Integer = 0 To dgvCharacteristicsData.Rows.Count - 1
            If duplicatedRows.Contains(iRow) Then
                MyProgressBar.Value += 1
                Dim iPercentage As Integer = (MyProgressBar.Value / MyProgressBar.Maximum) * 100
                UpdateStatusMessage(gRM.GetString("sHighlightDuplicatesForK2001") & " (" & iPercentage.ToString() & "%)...")
                dgvCharacteristicsData.Rows(iRow).Cells("K2001").Style.BackColor = myColorManager.DuplicatedItemBackColor
            End If
        Next

        UnlockMainWindow()
        MyProgressBar.Value = 0
        MyProgressBar.Visible = False
        Me.Cursor = Cursors.Default
        ' The status is cleared to empty text rather than set to the ready message.
        UpdateStatusMessage("")
    End Sub


    ''' <summary>
    ''' Resets every row's K2001 background so that highlights from an earlier check do not linger.
    ''' </summary>
    Public Sub ClearUpHightLightsForK2001()
        For iRow As Integer = 0 To dgvCharacteristicsData.Rows.Count - 1
            dgvCharacteristicsData.Rows(iRow).Cells("K2001").Style.BackColor = myColorManager.DefaultCellStyleBackColor
        Next
    End Sub


    ''' <summary>
    ''' Scans rows once, keeping each K2001 text and its row index in two parallel lists. For a
    ''' repeat, it records the row of the first occurrence (IndexOf returns the earliest) and the
    ''' current row. For example, values A, B, A, A in rows 0 to 3 give [0, 2, 3].
    ''' </summary>
    Private Function AreK2001ItemsDuplicated(ByRef duplicatedRows As List(Of Integer)) As Boolean
        Dim isDuplicatedItemFound = False
        Dim index1, index2 As Integer
        duplicatedRows.Clear()

        LockDownMainWindow()
        Me.Cursor = Cursors.WaitCursor
        MyProgressBar.Maximum = dgvCharacteristicsData.Rows.Count
        MyProgressBar.Value = 0
        MyProgressBar.Visible = True
        UpdateStatusMessage(gRM.GetString("sCheckDuplicatesForK2001") & "...")

        Dim K2001List As New List(Of String)()
        Dim K2001RowIndexList As New List(Of Integer)()
        For Each row As DataGridViewRow In dgvCharacteristicsData.Rows
            MyProgressBar.Value += 1
            Dim iPercentage As Integer = (MyProgressBar.Value / MyProgressBar.Maximum) * 100
            UpdateStatusMessage(gRM.GetString("sCheckDuplicatesForK2001") & " (" & iPercentage.ToString() & "%)...")
            ' Cells whose Value is Nothing are ignored, but empty strings still count.
            ' List.Contains uses ordinal, case-sensitive equality, unlike = in this file.
            If row.Cells("K2001").Value IsNot Nothing Then
                Dim keyValueInRow As String = row.Cells("K2001").Value.ToString()
                If K2001List.Contains(keyValueInRow) Then
                    isDuplicatedItemFound = True
                    index1 = K2001RowIndexList(K2001List.IndexOf(keyValueInRow))
                    index2 = row.Index
                    If Not duplicatedRows.Contains(index1) Then duplicatedRows.Add(index1)
                    duplicatedRows.Add(index2)
                End If
                ' Every non-null value is appended, repeats included, so that both lists stay
                ' index-aligned.
                K2001List.Add(keyValueInRow)
                K2001RowIndexList.Add(row.Index)
            End If
        Next

        UpdateStatusMessage("")
        MyProgressBar.Value = 0 : MyProgressBar.Visible = False
        Me.Cursor = Cursors.Default
        UnlockMainWindow()
        Return isDuplicatedItemFound
    End Function


    ''' <summary>
    ''' Returns the chosen path, or String.Empty when the dialog is cancelled, and callers treat
    ''' empty as abort. The default name drops the last four characters of the active part name, so
    ''' "C:\P\Part1.abc" becomes "C:\P\Part1.QdasData.xml".
    ''' </summary>
    Private Function GetNewFileNameToSave() As String
        Dim newFileName As String = String.Empty
        Dim mySaveFileDialog = New SaveFileDialog()
        mySaveFileDialog.Filter = gRM.GetString("sQdasConfigFile") & " (*.QdasData.xml)|*.QdasData.xml|" & gRM.GetString("sAllFiles") & " (*.*)|*.*"
        If gPcdActivePartName IsNot Nothing Then
            mySaveFileDialog.InitialDirectory = Path.GetDirectoryName(gPcdActivePartName)
            mySaveFileDialog.FileName = gPcdActivePartName.Substring(0, gPcdActivePartName.Length - 4) & ".QdasData.xml"
        End If

        If mySaveFileDialog.ShowDialog(Me) = DialogResult.OK Then
            newFileName = mySaveFileDialog.FileName
        End If

        Return newFileName
    End Function


    ''' <summary>
    ''' Returns True only if serialization completed. Any exception is logged and shown, and False
    ''' is returned.
    ''' </summary>
    Private Function SaveFile() As Boolean
        Dim unloadMyFile As Boolean = False
        Dim saveAsAction As Boolean = False
        Try
            ' Commits edits still in progress so that the values being typed are included in the
            ' save.
            dgvCharacteristicsData.EndEdit()
            dgvPartData.EndEdit()

            ' An empty name means the data has never been saved. The suggested name is checked for
            ' an existing file: Yes overwrites it, No opens the save dialog, and Cancel aborts.
            If gQdasDataFileName = String.Empty Then
                ' if qdasdata.xml file does not exist, go to the saveas routine
                saveAsAction = True
                gQdasDataFileName = CreateQdasDataFileName()
                If gQdasDataFileName <> String.Empty Then
                    If File.Exists(gQdasDataFileName) Then
                        Dim saveFileDecision As DialogResult = MessageBox.Show(gRM.GetString("sQdasDataFileAlreadyExists"), gRM.GetString("sSave"), MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question)
                        If saveFileDecision = DialogResult.Cancel Then
                            ' The name is reset to empty so that the next save starts the naming
                            ' steps again.
                            gQdasDataFileName = String.Empty : Return False
                        ElseIf saveFileDecision = DialogResult.No Then
                            gQdasDataFileName = GetNewFileNameToSave()
                            If gQdasDataFileName <> String.Empty Then
                                ' if file name is not empty, continue
                            Else
                                Return False
                            End If
                        End If
                    End If
                Else
                    ' get the new file name again.
                    gQdasDataFileName = GetNewFileNameToSave()
                    ' If the dialog is cancelled, the save aborts and gQdasDataFileName stays
                    ' empty.
                    If gQdasDataFileName = String.Empty Then Return False
                End If
            End If

            Me.Cursor = Cursors.WaitCursor
            UpdateStatusMessage(gRM.GetString("sSaving"))
            ' ReadCharDataFromDataGridView looks rows up in the current
            ' myQdasData.CharacteristicsData, and that collection is replaced only after the
            ' function returns.
            myQdasData.PartData = ReadPartDataFromDataGridView()
            myQdasData.CharacteristicsData = ReadCharDataFromDataGridView()
            Dim myKeyConfigFile = New PcdQdas_ObjectLibrary.classKeyConfigFile()
            myKeyConfigFile.KeyConfigFileName = My.Settings.strLastQdasConfigFileName
            myQdasData.KeyConfigFile = myKeyConfigFile
            Dim myCatalogFile = New PcdQdas_ObjectLibrary.classCatalogFile()
            ' A blank current catalog falls back to the default catalog file.
            If My.Settings.CurrentCatalogFile.Trim() <> "" Then
                myCatalogFile.CatalogFullFileName = My.Settings.CurrentCatalogFile
            Else
                myCatalogFile.CatalogFullFileName = My.Settings.DefaultCatalogFile
            End If
            myQdasData.CatalogFile = myCatalogFile
            myQdasData.KeyFieldSettings = gMyKeyList
            ' If serialization throws, the steps below are skipped, leaving the dirty flag, recent
            ' list and timestamp unchanged.
            myQdasData.XMLSerializeQdasData(gQdasDataFileName)
            UnhighlightCellsWithDataUpdate()
            SetFileDirty(False)
            unloadMyFile = True
            FileHistoryManager.InsertFileToRecentList(gQdasDataFileName)
            ' The file's write time is recorded right after this application writes it.
            gQdasDataFileLastWriteTime = File.GetLastWriteTime(gQdasDataFileName)
            ' The duplicate check runs only when gValidateManualInput is set (AndAlso skips it
            ' otherwise). The warning does not undo the save already made.
            If gValidateManualInput AndAlso Not VerifyDuplicationsForK2001() Then
                MessageBox.Show(gRM.GetString("sK2001IsDuplicated"), gRM.GetString("sQdasConfigurator"), MessageBoxButtons.OK)
            End If

            ' The watcher is configured only when this save chose a new file name. It watches that
            ' folder for last-write changes to *.qdasdata.xml files.
            If saveAsAction Then
                fileWatcherQdasDataFile.Path = Path.GetDirectoryName(gQdasDataFileName)
                fileWatcherQdasDataFile.IncludeSubdirectories = False
                fileWatcherQdasDataFile.Filter = "*.qdasdata.xml"
                fileWatcherQdasDataFile.NotifyFilter = NotifyFilters.LastWrite
                fileWatcherQdasDataFile.EnableRaisingEvents = True
            End If
        Catch ex As Exception
            ' Failure leaves unloadMyFile False, so callers such as CloseFile stop.
            gLogManager.Print("[Exception Error] Exception is thrown in SaveFile of frmMain, Error Message:" + ex.Message)
            MessageBox.Show(ex.Message, "SaveFile", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
        Finally
            Me.Cursor = Cursors.Default
            UpdateStatusMessage(gRM.GetString("sReady"))
            UpdateWindowsTitle()
            MyProgressBar.Value = 0 : MyProgressBar.Visible = False
        End Try

        Return unloadMyFile
    End Function


    ''' <summary>
    ''' Returns True when no duplicates are found. Old highlights are cleared first, so only the
    ''' current duplicates stay coloured.
    ''' </summary>
    Public Function VerifyDuplicationsForK2001() As Boolean
        ClearUpHightLightsForK2001()

        Dim duplicatedRows As New List(Of Integer)()
        If AreK2001ItemsDuplicated(duplicatedRows) Then
            HighlightDuplicatesForK2001(duplicatedRows)
            Return False
        End If
        Return True
    End Function


    ''' <summary>
    ''' Returns False, leaving the file open, when the user cancels or the save fails. Answering No
    ''' discards changes and closes.
    ''' </summary>
    Private Function CloseFile() As Boolean
        If isFileDirty Then
            Dim userDecision As DialogResult = MessageBox.Show(gRM.GetString("sFileDirty"), gRM.GetString("sQdasConfigurator"), MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question)
            If userDecision = DialogResult.Yes Then
                ' Save data file
                If Not SaveFile() Then Return False
            ElseIf userDecision = DialogResult.Cancel Then
                Return False
            End If
        End If

        ' Reset status
        ClearDataGridView()
        dgvPartData.Enabled = False
        dgvSubCatalogData.Enabled = False
        dgvCharacteristicsData.Enabled = False
        SetFileDirty(False)

        gQdasDataFileName = String.Empty
        ' From here until another file loads, myQdasData is Nothing, so code that reads it must
        ' not run.
        myQdasData = Nothing
        actionStatus = ActionStatusEnum.IdleWithoutFileOpened
        fileWatcherQdasDataFile.EnableRaisingEvents = False
        My.Settings.CurrentCatalogFile = My.Settings.DefaultCatalogFile
        UpdateCurrentCatalogNameOnToolbar()
        ResetErrorCount()
        UpdateErrorCounterOnStatusbar()
        UpdateWindowsTitle()
        Return True
    End Function


    ''' <summary>
    ''' Mirrors DisableControls item for item, so a command added to one needs adding to the other.
    ''' </summary>
    Private Sub EnableControls()
        SaveToolButton.Enabled = True
        UpdateToolButton.Enabled = True
        QuickFindReplaceButton.Enabled = True
        menuClose.Enabled = True
        menuSave.Enabled = True
        menuSaveAs.Enabled = True
        menuUpdate.Enabled = True
        menuUpdateWithDFQFile.Enabled = True
        menuFindAndReplace.Enabled = True
    End Sub


    Private Sub DisableControls()
        SaveToolButton.Enabled = False
        UpdateToolButton.Enabled = False
        QuickFindReplaceButton.Enabled = False
        menuClose.Enabled = False
        menuSave.Enabled = False
        menuSaveAs.Enabled = False
        menuUpdate.Enabled = False
        menuUpdateWithDFQFile.Enabled = False
        menuFindAndReplace.Enabled = False
    End Sub


    ''' <summary>
    ''' The file part of the title appears only in the FileOpened state. It shows the file name, or
    ''' the new-file text when unsaved, with "*" while dirty, as in "&lt;name&gt; &lt;version&gt;
    ''' (&lt;admin&gt;) - [C:\a.QdasData.xml*]".
    ''' </summary>
    Private Sub UpdateWindowsTitle()
        Dim specifiedVersionString = PcdQdas_ObjectLibrary.FileManager.VersionString
        Dim info As String = ""
        If IsAdministrator() Then
            info = String.Format(" ({0})", gRM.GetString("Administrator"))
        End If

        Dim isDirty As String = ""
        If isFileDirty Then
            isDirty = "*"
        End If

        If actionStatus = ActionStatusEnum.FileOpened Then
            If gQdasDataFileName = String.Empty Then
                Me.Text = String.Format("{0} {1} {2} - [{3}{4}]", gRM.GetString("sQdasConfigurator"), specifiedVersionString, info, gRM.GetString("sNewFile"), isDirty)
            Else
                Me.Text = String.Format("{0} {1} {2} - [{3}{4}]", gRM.GetString("sQdasConfigurator"), specifiedVersionString, info, gQdasDataFileName, isDirty)
            End If
        Else
            Me.Text = String.Format("{0} {1} {2}", gRM.GetString("sQdasConfigurator"), specifiedVersionString, info)
        End If
    End Sub


    ''' <summary>
    ''' UnlockMainWindow enables all these controls unconditionally, so a grid disabled beforehand
    ''' ends up enabled after a lock/unlock pair.
    ''' </summary>
    Private Sub LockDownMainWindow()
        MenuStripMain.Enabled = False
        ToolStripMain.Enabled = False
        dgvPartData.Enabled = False
        dgvSubCatalogData.Enabled = False
        dgvCharacteristicsData.Enabled = False
    End Sub


    Private Sub UnlockMainWindow()
        MenuStripMain.Enabled = True
        ToolStripMain.Enabled = True
        dgvPartData.Enabled = True
        dgvSubCatalogData.Enabled = True
        dgvCharacteristicsData.Enabled = True
    End Sub


    ''' <summary>
    ''' Detects combo cells by the type name of their editing control. The Boolean result is
    ''' returned boxed as Object.
    ''' </summary>
    Private Function IsCellComboBoxType(ByVal cell As DataGridViewCell) As Object
        If cell.EditType IsNot Nothing AndAlso cell.EditType.ToString().Contains("DataGridViewComboBoxEditingControl") Then
            Return True
        End If
        Return False
    End Function


    ' If the cell's combobox items do not contain the value in keyItems dictionary, compare two key values and return the cell update information.
    Private Function SetDataGridViewComboBoxItem(ByVal keyName As String, ByVal keyValue As String, ByRef cell As DataGridViewComboBoxCell) As CellUpdateInfo
        ' A Nothing key value produces no change and no update info.
        If keyValue Is Nothing Then Return Nothing

        Dim cellValueBeforeUpdate As CellUpdateInfo = Nothing
        ' An exact item match is assigned directly and never produces update info.
        If cell.Items.Contains(keyValue) Then
            cell.Value = keyValue
        Else
            ' Predefined-value items look like "value | description" and are matched by the part
            ' before " | ". For example, "3" or "3 | Old" both become the prefix "3 | ", which
            ' matches "3 | Third".
            If gMyKeyList.Search(keyName).PredefinedValue Then
                Dim subStrOfKeyValue As String
                If keyValue.Contains(" | ") Then
                    subStrOfKeyValue = keyValue.Substring(0, keyValue.IndexOf(" | ", StringComparison.Ordinal)) & " | "
                Else
                    subStrOfKeyValue = keyValue & " | "
                End If
                For iIndex As Integer = 0 To cell.Items.Count - 1
                    If cell.Items(iIndex).ToString().StartsWith(subStrOfKeyValue) Then
                        ' Update info is created only when the chosen item differs from the
                        ' current value, and = here ignores case.
                        If Not (cell.Value = cell.Items(iIndex)) Then
                            cellValueBeforeUpdate = New CellUpdateInfo()
                            cellValueBeforeUpdate.ValueBeforeUpdate = cell.Value
                            cellValueBeforeUpdate.ValueAfterUpdate = cell.Items(iIndex)
                        End If
                        cell.Value = cell.Items(iIndex)
                        Exit For
                    End If
                Next
            ElseIf Not String.IsNullOrEmpty(gMyKeyList.Search(keyName).Catalog) Then
                Dim subStrOfKeyValue As String
                If keyValue.StartsWith("(") And keyValue.Contains(")") Then
                    ' The appended space makes ") " findable when the value ends with ")". For
                    ' example, "(5)" becomes "(5) ", ") " is at index 2, and the first 4
                    ' characters give "(5) ".
                    subStrOfKeyValue = (keyValue & " ").Substring(0, (keyValue & " ").IndexOf(") ", StringComparison.Ordinal) + 2)
                Else
                    subStrOfKeyValue = "(" & keyValue & ") "
                End If

                For iIndex As Integer = 0 To cell.Items.Count - 1
                    If cell.Items(iIndex).ToString().StartsWith(subStrOfKeyValue) Then
                        If Not (cell.Value = cell.Items(iIndex)) Then
                            cellValueBeforeUpdate = New CellUpdateInfo()
                            cellValueBeforeUpdate.ValueBeforeUpdate = cell.Value
                            cellValueBeforeUpdate.ValueAfterUpdate = cell.Items(iIndex)
                        End If

                        cell.Value = cell.Items(iIndex)
                        Exit For
                    End If
                Next
            End If

        End If
        ' If no item matched in either branch, the cell is left unchanged and Nothing is returned.
        Return cellValueBeforeUpdate
    End Function


    ''' <summary>
    ''' Accepts ALL, NONE and 1 to 12 as exact text. Option Compare Text lets "all" pass, but "01"
    ''' fails.
    ''' </summary>
    Private Function isValidFileNumber(ByVal val As String) As Boolean
        Return (val = "ALL" Or val = "NONE" Or val = "1" Or val = "2" Or val = "3" Or val = "4" Or
                val = "5" Or val = "6" Or val = "7" Or val = "8" Or val = "9" Or val = "10" Or
                val = "11" Or val = "12")
    End Function


    ''' <summary>
    ''' Reverses the sub-catalog read: each row's key value is taken from the first characteristic
    ''' and selects the item starting with "(value)". The closing parenthesis keeps "1" from
    ''' matching "(12)".
    ''' </summary>
    Private Sub FillSubCatalogDataInDataGridView(ByVal characteristicDataList As PcdQdas_ObjectLibrary.CollectionCharacteristicsData)
        If characteristicDataList IsNot Nothing AndAlso characteristicDataList.Count <> 0 Then
            Dim characteristicData As PcdQdas_ObjectLibrary.classCharacteristicData = characteristicDataList.Item(0)
            For Each itemRowFromDataGridView As DataGridViewRow In dgvSubCatalogData.Rows
                Dim keyName As Object = itemRowFromDataGridView.Cells(0).FormattedValue
                Dim keyValue As String = characteristicData.GetPropertyValue(keyName)
                Dim subCatalogIdvcb As DataGridViewComboBoxCell = CType(itemRowFromDataGridView.Cells(1), DataGridViewComboBoxCell)

                If String.IsNullOrEmpty(keyValue) Then
                    ' An empty value selects the first item in the list.
                    subCatalogIdvcb.Value = subCatalogIdvcb.Items(0)
                Else
                    ' The loop has no Exit For, so if several items share the prefix, the last one
                    ' is selected.
                    For iIndex As Integer = 0 To subCatalogIdvcb.Items.Count - 1
                        If subCatalogIdvcb.Items(iIndex).ToString().StartsWith("(" & keyValue & ")") Then
                            subCatalogIdvcb.Value = subCatalogIdvcb.Items(iIndex)
                        End If
                    Next
                End If
            Next
        End If
    End Sub


    End Class
