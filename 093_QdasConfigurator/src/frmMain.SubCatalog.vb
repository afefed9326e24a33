' Extends the main form with sub-catalog and characteristic-grid handling, and adds small helper
' types used around it. Editing a sub-catalog cell refills the drop-down lists of the
' characteristic columns linked to that sub-catalog key, using the catalog XML files. Incoming
' characteristic data is merged into the characteristic grid, and every changed cell is recorded
' as a CellUpdateInfo. A new document can be built from a statistics XML file through a temporary
' file and OpenFile. FileHistoryManager keeps the recent-file list in a plain text file. Option
' Compare Text makes every =, <> and similar string operator here case-insensitive.
Option Compare Text

Imports System.IO
Imports System.Xml.Serialization
Imports PcdQdas_ObjectLibrary
Imports BriveLix


Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

#Region "need save or not"

    ''' <summary>
    ''' Merges characteristic entries into dgvCharacteristicsData and returns one CellUpdateInfo per
    ''' cell whose value changed. A row is matched to an entry through the entry's K2991 value and
    ''' the row's PcdId. Only five-character columns starting with "K2" whose key-list entry has
    ''' Status set and comes from QDAS_CFG are written.
    ''' </summary>
    Private Function UpdateCharacteristicDataListDataGridView(characteristicDataList As Dictionary(Of Integer, Dictionary(Of String, String))) As List(Of CellUpdateInfo)
        ' The bar's range is the row count. With zero rows the loop never runs, so the percentage
        ' division below is never reached.
        MyProgressBar.Maximum = dgvCharacteristicsData.Rows.Count
        MyProgressBar.Value = 0
        MyProgressBar.Visible = True

        Dim characteristicDataCellUpdateInfoList = New List(Of CellUpdateInfo)

        For rowIdx As Integer = 0 To dgvCharacteristicsData.Rows.Count - 1
            MyProgressBar.Value += 1
            ' For example, with 3 rows, after the second row this is 2/3*100 = 66.67, and CInt
            ' rounds it to 67.
            Dim progressValue As Integer = CInt(MyProgressBar.Value / MyProgressBar.Maximum * 100)
            UpdateStatusMessage(gRM.GetString("UpdateCharacteristicDataInProgress") & " (" & progressValue.ToString() & "%)...")
            ' Lets the form repaint the bar and status text during the loop, which also means
            ' other UI events can run mid-update.
            Application.DoEvents()

            Dim pcdIdOfThisRow As String = dgvCharacteristicsData.Rows(rowIdx).Cells("PcdId").FormattedValue.ToString()
            Dim characteristicItemToUpdate As Dictionary(Of String, String) = Nothing
            ' Scans every entry for every row. Entries without K2991 are skipped. If two entries
            ' share a PcdId, the first one enumerated wins, and the match ignores case.
            For Each kvp In characteristicDataList.Values
                If kvp.ContainsKey("K2991") AndAlso kvp("K2991") = pcdIdOfThisRow Then
                    characteristicItemToUpdate = kvp
                    Exit For
                End If
            Next

            ' A row with no matching entry keeps all its values and adds nothing to the result.
            If characteristicItemToUpdate Is Nothing Then
                Continue For
            End If

            For i = 0 To dgvCharacteristicsData.Columns.Count - 1
                Dim keyName As String = dgvCharacteristicsData.Columns(i).Name
                ' Checks the column Name, not its header. "K2001" qualifies, while "K20011" and
                ' "K1001" do not.
                If keyName.StartsWith("K2") And keyName.Length = 5 Then
                    Dim ikfCatalog = gMyKeyList.Search(keyName)
                    If ikfCatalog.Status And ikfCatalog.WhereFrom = classKeyField.EnumWhereFromValues.QDAS_CFG.ToString() Then
                        ' Keys missing from the entry leave that cell untouched.
                        If characteristicItemToUpdate.ContainsKey(keyName) Then
                            Dim theCell = dgvCharacteristicsData.Rows(rowIdx).Cells(i)
                            Dim cellValue = characteristicItemToUpdate(keyName)
                            If IsCellComboBoxType(theCell) Then
                                ' SetDataGridViewComboBoxItem decides whether a combo cell
                                ' changed. When it returns an object, the position and identity
                                ' fields are filled in here; Nothing means no change to record.
                                Dim myItemUpdate = SetDataGridViewComboBoxItem(keyName, cellValue, CType(theCell, DataGridViewComboBoxCell))
                                If myItemUpdate IsNot Nothing Then
                                    myItemUpdate.Row = rowIdx
                                    myItemUpdate.Col = i
                                    myItemUpdate.PcdId = pcdIdOfThisRow
                                    myItemUpdate.KeyName = keyName
                                    characteristicDataCellUpdateInfoList.Add(myItemUpdate)
                                End If
                            Else
                                ' The comparison is late-bound and ignores case, and a Nothing
                                ' cell value compares equal to "". So "abc" over "ABC", or "" over
                                ' an empty cell, is not recorded, yet the write below still
                                ' happens.
                                If Not theCell.Value = cellValue Then
                                    Dim myItemUpdate = New CellUpdateInfo
                                    myItemUpdate.Row = rowIdx
                                    myItemUpdate.Col = i
                                    myItemUpdate.ValueBeforeUpdate = theCell.Value
                                    myItemUpdate.ValueAfterUpdate = cellValue
                                    myItemUpdate.PcdId = pcdIdOfThisRow
                                    myItemUpdate.KeyName = keyName
                                    characteristicDataCellUpdateInfoList.Add(myItemUpdate)
                                End If

                                ' Runs whether or not a change was recorded, so the cell always
                                ' ends holding the entry's text.
                                theCell.Value = cellValue
                            End If
                        End If
                    End If
                End If
            Next
        Next

        MyProgressBar.Maximum = 0
        MyProgressBar.Value = 0
        MyProgressBar.Visible = False

        Return characteristicDataCellUpdateInfoList
    End Function

    ''' <summary>
    ''' Stores the formatted text before editing in a form-level field, which the CellEndEdit
    ''' handler compares against. It relies on the grid raising BeginEdit before EndEdit for the
    ''' same cell.
    ''' </summary>
    Private Sub dgvSubCatalogData_CellBeginEdit(sender As Object, e As DataGridViewCellCancelEventArgs) Handles dgvSubCatalogData.CellBeginEdit
        myValueBeforeEdit = CStr(dgvSubCatalogData.Rows(e.RowIndex).Cells(e.ColumnIndex).FormattedValue)
    End Sub


    ''' <summary>
    ''' Acts only when the formatted text actually changed, ignoring case. It then refreshes the
    ''' characteristic columns tied to the sub-catalog key in column 0 and marks the document dirty.
    ''' </summary>
    Private Sub dgvSubCatalogData_CellEndEdit(sender As Object, e As DataGridViewCellEventArgs) Handles dgvSubCatalogData.CellEndEdit
        myValueAfterEdit = CStr(dgvSubCatalogData.Rows(e.RowIndex).Cells(e.ColumnIndex).FormattedValue)

        If myValueAfterEdit <> myValueBeforeEdit Then
            ' Assumes the edited cell is a combo box cell; CType throws InvalidCastException for
            ' any other cell type.
            Dim cell = CType(dgvSubCatalogData.Rows(e.RowIndex).Cells(e.ColumnIndex), DataGridViewComboBoxCell)

            Dim subCatalogKey As String = CStr(dgvSubCatalogData.Rows(e.RowIndex).Cells(0).FormattedValue)
            ' The number stays text here and is parsed as an integer only inside
            ' UpdateCharacteristicDataGridViewWithSubCatalogNumber.
            Dim subCatalogNumber As String = ReadSubCatalogNumberFromComboBoxCell(cell)
            UpdateCharacteristicDataGridViewWithSubCatalogNumber(subCatalogKey, subCatalogNumber)
            SetFileDirty(True)
        End If
    End Sub

    ''' <summary>
    ''' Empties the named column in every row. Callers pass a header text, so the column's Name must
    ''' match that header.
    ''' </summary>
    Private Sub ResetCharacteristicDataGridViewColumnValues(columnName As String)
        For Each row As DataGridViewRow In dgvCharacteristicsData.Rows
            row.Cells(columnName).Value = ""
        Next
    End Sub

    ''' <summary>
    ''' For each non-fixed characteristic column, looks up the key from the header text and finds
    ''' its catalog. If that catalog maps to subCatalogKey, the column's values are cleared and its
    ''' drop-down items are rebuilt from the catalog file, restricted to the given sub-catalog
    ''' number when it is an integer.
    ''' </summary>
    Private Sub UpdateCharacteristicDataGridViewWithSubCatalogNumber(subCatalogKey As String, subCatalogNumber As String)
        For Each col As DataGridViewColumn In dgvCharacteristicsData.Columns
            ' Fixed columns are compared by Name without regard to case and never carry catalog
            ' values.
            If col.Name = "CmdCounter" Or
                col.Name = "UID" Or
                col.Name = "CmdTypePicture" Or
                col.Name = "PcdId" Or
                col.Name = "Nominal" Or
                col.Name = "UTol" Or
                col.Name = "LTol" Or
                col.Name = "FileNumber" Or
                col.Name = "OrderInFile" Then
                Continue For
            End If

            Dim keyName = col.HeaderText
            Dim myIkf = gMyKeyList.Search(keyName)
            ' Keys unknown to gMyKeyList or without a catalog have no drop-down list to rebuild.
            If myIkf.Status = False Or String.IsNullOrEmpty(myIkf.Catalog) Then
                Continue For
            End If

            Dim myCatalog = myIkf.Catalog
            Dim mySubCatalogKey = classQdasMainCatalog.SubCatalogKeyMapping(myCatalog)

            ' Only columns whose catalog maps to the edited sub-catalog key are rebuilt. A catalog
            ' mapping to "" matches only an empty key.
            If mySubCatalogKey <> subCatalogKey Then
                Continue For
            End If

            ' A column that passed the checks above must be a combo box column, or this cast
            ' throws.
            Dim comboBoxColumn = CType(col, DataGridViewComboBoxColumn)

            ' For example, a current catalog file "D:\cfg\Plant.xml" and catalog "Abc" give
            ' gCatalogFolder\Plant\Abc.QdasCatalog.xml. The file is read again for every matching
            ' column.
            Dim catalogFileName = Path.GetFileNameWithoutExtension(My.Settings.CurrentCatalogFile)
            Dim catalogFilePath = Path.Combine(gCatalogFolder, catalogFileName, myCatalog & ".QdasCatalog.xml")
            Dim myCatalogFile = classQdasMainCatalog.XmlDeserializeclassQdasMainCatalog(catalogFilePath)
            Dim catalogValues = myCatalogFile.CatalogValues
            ' An empty mapping or a non-numeric number, such as "", keeps the full CatalogValues
            ' list instead of a sub-catalog subset.
            If Not String.IsNullOrEmpty(mySubCatalogKey) Then
                Dim subCatalogNum As Integer
                If Integer.TryParse(subCatalogNumber, subCatalogNum) Then
                    catalogValues = myCatalogFile.GetSubCatalogValues(subCatalogNum)
                End If
            End If

            '所有row的這個col都要更變
            ResetCharacteristicDataGridViewColumnValues(keyName)

            ' Values were emptied first, so no row keeps a selection that is absent from the
            ' rebuilt item list.
            comboBoxColumn.Items.Clear()
            For Each [myClass] As classQdasCatalogValue In catalogValues
                'Do not display Obsolete Number in drop down list
                If [myClass].IsObsolete Then
                    Continue For
                End If

                ' The label shows the number plus the non-empty Kxxx fields in order, but only for
                ' the patterns tested here. Number 3 with Kxxx2 "A" and the others empty gives
                ' "(3) [A]". "A","","Z" matches no branch and gives "(3)". Nothing counts as "".
                If [myClass].Kxxx2 <> "" And [myClass].Kxxx3 <> "" And [myClass].Kxxx4 <> "" Then
                    comboBoxColumn.Items.Add("(" & [myClass].Number & ") [" & [myClass].Kxxx2 & "] [" & [myClass].Kxxx3 & "] [" & [myClass].Kxxx4 & "]")
                Else
                    If [myClass].Kxxx2 <> "" And [myClass].Kxxx3 <> "" And [myClass].Kxxx4 = "" Then
                        comboBoxColumn.Items.Add("(" & [myClass].Number & ") [" & [myClass].Kxxx2 & "] [" & [myClass].Kxxx3 & "]")
                    Else
                        If [myClass].Kxxx2 <> "" And [myClass].Kxxx3 = "" And [myClass].Kxxx4 = "" Then
                            comboBoxColumn.Items.Add("(" & [myClass].Number & ") [" & [myClass].Kxxx2 & "]")
                        Else
                            If [myClass].Kxxx2 = "" And [myClass].Kxxx3 <> "" And [myClass].Kxxx4 = "" Then
                                comboBoxColumn.Items.Add("(" & [myClass].Number & ") [" & [myClass].Kxxx3 & "]")
                            Else
                                comboBoxColumn.Items.Add("(" & [myClass].Number & ")")
                            End If
                        End If
                    End If
                End If
            Next

        Next
    End Sub


    ''' <summary>
    ''' This item and the report-mode item act as a radio pair. Clicking the already checked one
    ''' changes nothing, and gReportLastExecutionMode follows whichever is checked.
    ''' </summary>
    Private Sub menuLastExecutionModeToolStripMenuItem_Click(sender As Object, e As System.EventArgs) Handles menuLastExecutionModeToolStripMenuItem.Click
        If menuLastExecutionModeToolStripMenuItem.Checked = False Then
            menuLastExecutionModeToolStripMenuItem.Checked = True
            menuReportModeToolStripMenuItem.Checked = False
            gReportLastExecutionMode = True
        End If
    End Sub

    Private Sub menuReportModeToolStripMenuItem_Click(sender As Object, e As System.EventArgs) Handles menuReportModeToolStripMenuItem.Click
        If menuReportModeToolStripMenuItem.Checked = False Then
            menuReportModeToolStripMenuItem.Checked = True
            menuLastExecutionModeToolStripMenuItem.Checked = False
            gReportLastExecutionMode = False
        End If
    End Sub

    ''' <summary>
    ''' Closes any open document, then writes a default QDAS data file to a temporary path from the
    ''' statistics file and opens it as a new, unsaved document. On failure the form returns to the
    ''' idle, disabled state.
    ''' </summary>
    Private Sub createNewFromStatFile(ByVal statXmlFile As String)
        Try
            '0.關閉檔案
            If actionStatus = ActionStatusEnum.FileOpened Then
                ' If closing is declined, nothing else happens. The Finally block still resets the
                ' cursor.
                If CloseFile() = False Then Exit Sub
            End If

            ' This check runs after the close, so a missing statistics file leaves no document
            ' open.
            If File.Exists(statXmlFile) = False Then Exit Sub

            dgvPartData.Enabled = True
            dgvSubCatalogData.Enabled = True
            dgvCharacteristicsData.Enabled = True
            ' Commits any pending cell edits in all three grids before the counters and state are
            ' reset.
            Me.dgvSubCatalogData.EndEdit()
            Me.dgvCharacteristicsData.EndEdit()
            Me.dgvPartData.EndEdit()

            'Reset Error Counter
            ResetErrorCount()
            UpdateErrorCounterOnStatusbar()

            '1.改變icon
            Me.Cursor = Cursors.WaitCursor

            '2.change status icon label's text
            UpdateStatusMessage(gRM.GetString("sCreatingNewQdasData") & "...")

            '3.將 frmMain 的 FileStatusId 改為 'FileBeingCreated'
            actionStatus = ActionStatusEnum.FileBeingCreated

            Dim sysHiddenDataDir As String = FileManager.GetSystemHiddenPcdmisDataPath
            If Not Directory.Exists(sysHiddenDataDir) Then Directory.CreateDirectory(sysHiddenDataDir)

            ' These initial values are what the reader receives and what the later steps fall back
            ' to if the statistics file supplies nothing else.
            Dim subCatName As String = "Default"
            Dim catName As String = "DefaultCatalog"
            Dim partNum As String = ""
            QdasExportService.ReadQdasInfoFromStatXmlFile(statXmlFile, subCatName, catName, partNum)

            ' Path.GetTempFileName already returns a full path and creates an empty file there.
            ' Path.Combine returns that rooted second argument unchanged, so the result is simply
            ' that temp file.
            Dim myTempFileName As Object = Path.Combine(Path.GetTempPath(), Path.GetTempFileName)
            Dim ret As Boolean = CreateDefaultQdasDataXmlFileByReadingStatFile(CStr(myTempFileName), statXmlFile, subCatName, catName)

            If ret = True Then
                ' OpenFile is called with True. If it fails, the state is set back to idle and the
                ' controls are disabled before leaving.
                If Not OpenFile(CStr(myTempFileName), True) Then
                    actionStatus = ActionStatusEnum.IdleWithoutFileOpened
                    DisableControls()
                    Exit Sub
                End If
                ' The content came from the statistics file rather than a saved document, so it is
                ' flagged as unsaved straight away.
                SetFileDirty(True)

                '7.再把 FileStatus 改為 'File Being Opened'
                actionStatus = ActionStatusEnum.FileOpened
                UpdateErrorCounterOnStatusbar()
                UpdateWindowsTitle()
                UpdateStatusMessage(gRM.GetString("sNewFileCreated"))
                EnableControls()

                ' The data source is recorded only after a successful open.
                dataSourceType = DataSourceTypeEnum.StatXmlFile
            Else
                '將 FileStatus 改變 'Idle Without FileOpened'
                actionStatus = ActionStatusEnum.IdleWithoutFileOpened
                DisableControls()
            End If
        Catch ex As Exception
            ' Any exception is logged and shown in a message box. actionStatus keeps whatever
            ' value it had when the exception was thrown.
            gLogManager.Print("[Exception Error] Exception is thrown in NewFileMenuItem.Click event of frmMain, Error Message:" & ex.Message)
            MessageBox.Show(ex.Message, "NewFileMenuItem_Click", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            ' Runs on every path, including the early Exit Sub statements inside the Try.
            Me.Cursor = Cursors.Default
        End Try
    End Sub

#End Region

End Class

''' <summary>
''' An image cell that only adds an integer SortType; it has no other behaviour.
''' </summary>
Public Class ImageCell
    Inherits DataGridViewImageCell
    Public Property SortType() As Integer
        Get
            Return m_SortType
        End Get
        Set(ByVal Value As Integer)
            m_SortType = Value
        End Set
    End Property
    Private m_SortType As Integer
End Class

''' <summary>
''' Keeps the recent-file list in RecentFiles.history in the hidden data folder, one path per line,
''' with the newest entry last.
''' </summary>
Public Class FileHistoryManager

    ''' <summary>
    ''' Removes any entry equal to strFileName, ignoring case and surrounding spaces, then appends
    ''' it, so a reopened file moves to the end. The list has no size cap. When the history file
    ''' does not exist yet, it is created with just this name.
    ''' </summary>
    Public Shared Sub InsertFileToRecentList(ByVal strFileName As String)
        Try
            Dim fileList As New ArrayList
            Dim dataDirectory As String = FileManager.GetSystemHiddenDataPath
            If Not Directory.Exists(dataDirectory) Then Directory.CreateDirectory(dataDirectory)

            If Not File.Exists(dataDirectory & "\RecentFiles.history") Then
                fileList.Add(strFileName)
                Call WriteStringListToRecentFiles(fileList)
                Exit Sub
            End If

            Dim recentFileList As ArrayList = ReadRecentFileToStringList()

            ' If reading failed and returned Nothing, the history is left unchanged.
            If recentFileList Is Nothing = False Then
                For i As Integer = 0 To recentFileList.Count - 1
                    Dim _tmpString As String = CStr(recentFileList(i))
                    ' For example, " c:\A.xml " and "C:\a.xml" count as the same file, and the
                    ' older entry is dropped.
                    If _tmpString.Trim.ToUpper <> strFileName.Trim.ToUpper Then fileList.Add(_tmpString)
                Next

                fileList.Add(strFileName)

                Call WriteStringListToRecentFiles(fileList)
            End If
        Catch ex As Exception
            gLogManager.Print("EXCEPTION ERROR in InsertFileToRecentList: " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' ArrayList.Remove uses exact, case-sensitive equality and removes only the first occurrence.
    ''' With no Try here, a missing history file or a failed read surfaces to the caller as an
    ''' exception.
    ''' </summary>
    Public Shared Sub RemoveFileFromList(ByVal fileName As String)
        Dim recentFileList As ArrayList = ReadRecentFileToStringList()
        recentFileList.Remove(fileName)
        Call WriteStringListToRecentFiles(recentFileList)
    End Sub

    ''' <summary>
    ''' The reader is created before the Try, so a missing file throws to the caller. Errors while
    ''' reading lines are logged and give Nothing instead.
    ''' </summary>
    Private Shared Function ReadRecentFileToStringList() As ArrayList
        Dim sr As New StreamReader(Path.Combine(FileManager.GetSystemHiddenDataPath, "RecentFiles.history"))
        Try
            Dim tmpArray As New ArrayList
            While sr.Peek() >= 0
                tmpArray.Add(sr.ReadLine())
            End While

            Return tmpArray
        Catch ex As Exception
            gLogManager.Print("EXCEPTION ERROR in ReadRecentFileToStringList: " & ex.Message)
            Return Nothing
        Finally
            sr.Close()
        End Try

    End Function


    ''' <summary>
    ''' Overwrites the whole history file each time. If a write fails, it is logged and the lines
    ''' written so far remain.
    ''' </summary>
    Private Shared Sub WriteStringListToRecentFiles(ByVal fileList As ArrayList)
        Dim sw As New StreamWriter(Path.Combine(FileManager.GetSystemHiddenDataPath, "RecentFiles.history"))

        Try
            For i As Integer = 0 To fileList.Count - 1
                sw.WriteLine(CStr(fileList(i)))
            Next
        Catch ex As Exception
            gLogManager.Print("EXCEPTION ERROR in WriteStringListToRecentFiles: " & ex.Message)
        Finally
            sw.Close()
        End Try
    End Sub

End Class

''' <summary>
''' Default background colours for grid cells, held as settable properties so a caller can override
''' them per instance.
''' </summary>
Public Class ColorManager

    Public Property DuplicatedItemBackColor As Color = Color.Red
    Public Property DefaultCellStyleBackColor As Color = Color.AntiqueWhite
    Public Property ReadOnlyCellBackColor As Color = Color.LightGray
    Public Property TraceValueCellBackColor As Color = Color.Aquamarine
    Public Property PcdmisHeaderCellBackColor As Color = Color.LightYellow
    Public Property FoundCellBackColor As Color = Color.LightGreen
End Class

''' <summary>
''' Per-item edit flags, all False at first. Each property reads or writes its protected field
''' directly.
''' </summary>
Public Class CharDataStatus
    Protected isPcdIdChanged = False 'It means the ID of the item in the dgvCharacteristicsData.PcdId has been edited.
    Protected isNominalValueChanged = False
    Protected isUTolValueChanged = False 'It means the Upper Tolerance value of the item in the dgvCharacteristicsData.UTol has been edited.
    Protected isLTolValueChanged = False 'It means the Lower Tolerance value of the item in the dgvCharacteristicsData.LTol has been edited.
    Protected isFeat1Changed = False
    Protected isFeat2Changed = False
    Protected isFeat3Changed = False

    Public Property PcdIdChanged As Boolean
        Set(value As Boolean)
            isPcdIdChanged = value
        End Set
        Get
            Return isPcdIdChanged
        End Get
    End Property

    Public Property NominalValueChanged As Boolean
        Set(value As Boolean)
            isNominalValueChanged = value
        End Set
        Get
            Return isNominalValueChanged
        End Get
    End Property

    Public Property UpperToleranceValueChanged As Boolean
        Set(value As Boolean)
            isUTolValueChanged = value
        End Set
        Get
            Return isUTolValueChanged
        End Get
    End Property

    Public Property LowerToleranceValueChanged As Boolean
        Set(value As Boolean)
            isLTolValueChanged = value
        End Set
        Get
            Return isLTolValueChanged
        End Get
    End Property

    Public Property Feat1Changed As Boolean
        Set(value As Boolean)
            isFeat1Changed = value
        End Set
        Get
            Return isFeat1Changed
        End Get
    End Property

    Public Property Feat2Changed As Boolean
        Set(value As Boolean)
            isFeat2Changed = value
        End Set
        Get
            Return isFeat2Changed
        End Get
    End Property

    Public Property Feat3Changed As Boolean
        Set(value As Boolean)
            isFeat3Changed = value
        End Set
        Get
            Return isFeat3Changed
        End Get
    End Property
End Class

''' <summary>
''' Counts errors with no bounds. Reset followed by Decrease gives -1, and HasError is then False,
''' because only positive counts report an error.
''' </summary>
Public Class ErrorCounter
    Private errorCount As Integer = 0

    Public ReadOnly Property Count As Integer
        Get
            Return errorCount
        End Get
    End Property

    Public ReadOnly Property HasError As Boolean
        Get
            Return errorCount > 0
        End Get
    End Property

    Public Sub Reset()
        errorCount = 0
    End Sub

    Public Sub Increase()
        errorCount += 1
    End Sub

    Public Sub Decrease()
        errorCount -= 1
    End Sub
End Class

''' <summary>
''' Groups the update records for the part grid and the characteristic grid. The list references are
''' fixed, but their contents can be changed.
''' </summary>
Public Class DataGridViewCellUpdateInfo
    Public ReadOnly PartDataCellUpdateInfoList As New List(Of CellUpdateInfo)
    Public ReadOnly CharacteristicDataCellUpdateInfoList As New List(Of CellUpdateInfo)
End Class

''' <summary>
''' Records one changed grid cell: position, old and new text, PcdId and key name.
''' </summary>
Public Class CellUpdateInfo
    Private myRow As Integer
    Private myCol As Integer
    Private myValueBeforeUpdate As String
    Private myValueAfterUpdate As String
    Private myPcdId As String
    Private myKeyName As String

    ''' <summary>
    ''' Every property is typed Object but stored as Integer or String, and the setters convert with
    ''' CType. Setting Row to "5" stores 5, while non-numeric text throws InvalidCastException.
    ''' </summary>
    Public Property Row As Object
        Get
            Return (myRow)
        End Get
        Set(ByVal Value As Object)
            myRow = CType(Value, Integer)
        End Set
    End Property

    Public Property Col As Object
        Get
            Return (myCol)
        End Get
        Set(ByVal Value As Object)
            myCol = CType(Value, Integer)
        End Set
    End Property

    Public Property ValueBeforeUpdate As Object
        Get
            Return (myValueBeforeUpdate)
        End Get
        Set(ByVal Value As Object)
            myValueBeforeUpdate = CType(Value, String)
        End Set
    End Property

    Public Property ValueAfterUpdate As Object
        Get
            Return (myValueAfterUpdate)
        End Get
        Set(ByVal Value As Object)
            myValueAfterUpdate = CType(Value, String)
        End Set
    End Property

    Public Property PcdId As Object
        Get
            Return (myPcdId)
        End Get
        Set(ByVal Value As Object)
            myPcdId = CType(Value, String)
        End Set
    End Property

    Public Property KeyName As Object
        Get
            Return (myKeyName)
        End Get
        Set(ByVal Value As Object)
            myKeyName = CType(Value, String)
        End Set
    End Property
End Class
