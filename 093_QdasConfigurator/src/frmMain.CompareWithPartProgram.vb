' Compares the Q-DAS data held by the form (myQdasData) with the characteristics read from the
' part program, and keeps the K-field settings combo box and the catalog toolbar in step with
' My.Settings. CheckDifferenceBetweenQDasDataAndPartProgram refreshes
' myCurCharacteristicsCollection and then checks the header keys and the modified, removed and
' added characteristics. The *List functions read that same collection to build the entries that
' differ. Saved and current entries are paired through CheckForExistingCharData, which matches on
' UID and on the PcdId suffix. Option Compare Text makes every "=" string comparison in this file
' case-insensitive, including extensions, ids and values.
Option Compare Text

Imports System.IO
Imports System.Linq
Imports System.Reflection
Imports PcdQdas_ObjectLibrary
Imports BriveLix
Imports BriveLix.PcdmisDataStructure
Imports System.Resources
Imports System.Text
Imports System.Xml
Imports System.Xml.Serialization


Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

#Region "Declaration and Global Variables"

#End Region


    ''' <summary>
    ''' Searches for existing Key Configuration files in provided path
    ''' </summary>
    ''' <param name="searchFolder"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function SearchForExistingConfigFiles(searchFolder As String) As collectionKeyConfigFiles
        ' Only the top level of searchFolder is scanned, because GetFiles() without arguments does
        ' not recurse. A missing folder makes DirectoryInfo.GetFiles throw, and the caller catches
        ' that.
        Dim myTempConfigFiles As New collectionKeyConfigFiles

        ' Define the file extension
        Dim strFileType As String = ".xml"

        ' Get information about the directory.
        Dim di As New DirectoryInfo(searchFolder)

        ' Iterate through all files in the directory.
        For Each fi As FileInfo In di.GetFiles()
            ' Check to see whether the file matches the extension.
            If Path.GetExtension(fi.FullName) = strFileType Then
                ' Create new configfile object and set properties.
                Dim tmpCfgFile As New classKeyConfigFile
                ' Each entry keeps its bare name, the folder string exactly as passed in, and the
                ' full path. ChangeKFieldSettingFile later finds an entry again by its name.
                tmpCfgFile.KeyConfigFileName = fi.Name
                tmpCfgFile.KeyConfigFilePath = searchFolder
                tmpCfgFile.KeyConfigFileFullName = fi.FullName

                ' Add to collection
                myTempConfigFiles.Add(tmpCfgFile)
            End If
        Next

        ' An empty collection comes back when the folder has no .xml files. Under Option Compare
        ' Text, ".XML" also matches the extension test.
        Return myTempConfigFiles
    End Function


    ''' <summary>
    ''' Items are added to the combo box in upper case by FillUpConfigFilesComboBox, and
    ''' SelectedItem matches items by equality, so the name is upper-cased here to find the same
    ''' item.
    ''' </summary>
    Public Sub SetActiveKFieldSettingFile(fileName As String)
        KFieldSettingsToolComboBox.SelectedItem = fileName.ToUpper()

    End Sub

    ''' <summary>
    ''' get KField setting file list from Bin\Settings folder, add all available file into comboBox
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub FillUpConfigFilesComboBox()
        ' Any failure, such as a missing Settings folder, is logged and shown to the user instead
        ' of being passed to the caller.
        Try
            ' Search the configuration in settings folder
            gListOfKeyConfigFiles = SearchForExistingConfigFiles(Path.Combine(FileManager.GetSystemVisibleDataPath(True), "Settings"))

            'add all available file into comboBox
            KFieldSettingsToolComboBox.Items.Clear()
            ' gListOfKeyConfigFiles keeps every .xml file found, but only names containing
            ' ".qdascfg.xml" reach the combo box. ToLower makes that test case-insensitive,
            ' because Contains is not affected by Option Compare. The items are cleared first, so
            ' repeated calls do not duplicate entries.
            For Each myConfigFile As classKeyConfigFile In gListOfKeyConfigFiles
                If myConfigFile.KeyConfigFileName.ToLower().Contains(".qdascfg.xml") Then
                    gLogManager.Print("The local K-Field xml file list includes file - " & myConfigFile.KeyConfigFileName)
                    KFieldSettingsToolComboBox.Items.Add(myConfigFile.KeyConfigFileName.ToUpper)
                End If
            Next

        Catch ex As Exception
            ' Wite to log
            gLogManager.Print("[Exception Error] Exception is thrown in FillKFieldSettingFilesIntoComboBox in frmMain, Error Message:" & ex.Message)

            ' Show error the user
            MessageBox.Show(ex.Message, "FillUpConfigFilesComboBox", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try


    End Sub

    ''' <summary>
    ''' Show current catalog name on Toolbar window
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub UpdateCurrentCatalogNameOnToolbar()
        Try
            ' catalogName stays "" when no catalog is set, and the trimming and the "empty" error
            ' below depend on that.
            Dim catalogName As String = FileManager.GetFileName(My.Settings.CurrentCatalogFile, False, "")
            Dim catalogNameWoExt As String = ""
            If Not catalogName = "" Then
                ' The last four characters are dropped as the extension. For example, "Part.cat"
                ' becomes "Part".
                catalogNameWoExt = catalogName.Substring(0, catalogName.Length - 4)
            End If
            ' Update textbox value
            CatalogNameToolStripTextBox.Text = catalogNameWoExt

            ' Add tooltip
            CatalogNameToolStripTextBox.ToolTipText = gRM.GetString("sCatalogFileName") & "  " & My.Settings.CurrentCatalogFile

            ' The empty-name case is checked before the file-exists case, so an unset catalog
            ' reports CatalogFileEmpty rather than CatalogFileNotExist. Setting an empty string
            ' clears any error shown earlier.
            If catalogNameWoExt = "" Then
                ErrorProvider.SetError(CatalogNameToolStripTextBox.Control, gRM.GetString("CatalogFileEmpty"))
            ElseIf Not File.Exists(My.Settings.CurrentCatalogFile) Then
                ErrorProvider.SetError(CatalogNameToolStripTextBox.Control, gRM.GetString("CatalogFileNotExist"))
            Else
                ErrorProvider.SetError(CatalogNameToolStripTextBox.Control, String.Empty)
            End If

        Catch ex As Exception
            ' Wite to log
            gLogManager.Print("[Exception Error] Exception is thrown in FillCatalogNamesIntoComboBox in frmMain, Error Message:" & ex.Message)

            ' Show error the user
            MessageBox.Show(ex.Message, My.Application.Info.AssemblyName, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Upudate Current catalog file
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub UpdateCurrentCatalog()
        ' If catalog file is not set
        If Me.myQdasData.CatalogFile Is Nothing Then
            ' set value from My.Settings
            Me.myQdasData.CatalogFile = New classCatalogFile(My.Settings.CurrentCatalogFile)
        End If

        ' Update value for My.Setting
        My.Settings.CurrentCatalogFile = myQdasData.CatalogFile.CatalogFullFileName

        ' Update Toolbar
        UpdateCurrentCatalogNameOnToolbar()
    End Sub

    ''' <summary>
    ''' Change K-Field settings for current Qdas data
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub ChangeKFieldSettingFile()

        ' Remove All char and header items from collection and datagrid
        RemoveAllItemsFromBothDataGrids()

        ' The combo box holds upper-case names, so the lookup relies on Search matching the stored
        ' name despite the case difference. The grids are cleared before this lookup, so they are
        ' empty even if the lookup fails.
        Dim selectedConfigFile As classKeyConfigFile = gListOfKeyConfigFiles.Search(CStr(KFieldSettingsToolComboBox.SelectedItem))

        ' The chosen file name is saved to settings before SetupDataGrid runs, so the grid is
        ' rebuilt from the newly selected file.
        My.Settings.strLastQdasConfigFileName = selectedConfigFile.KeyConfigFileName

        gLogManager.Print("The K-Field xml file name: " & My.Settings.strLastQdasConfigFileName)

        SetupDataGrid()
    End Sub
    ''' <summary>
    ''' Returns True when anything differs, and sets the four ByRef flags to say what kind of
    ''' difference was found. All flags are reset first, so a caller always gets a fresh result. If
    ''' ReadCharDataListForCheckUpdate returns Nothing, everything stays False.
    ''' </summary>
    Private Function CheckDifferenceBetweenQDasDataAndPartProgram(ByRef isHeaderInfoModified As Boolean, ByRef isModified As Boolean, ByRef isAdded As Boolean, ByRef isRemoved As Boolean) As Boolean
        myCurCharacteristicsCollection = ReadCharDataListForCheckUpdate()

        ' The saved stat data is deserialized only for the StatXmlFile source. Otherwise the empty
        ' instance is left unused and the header values come from gPcdPart.
        Dim mySavedStatData As New ExecutionTransaction
        If dataSourceType = DataSourceTypeEnum.StatXmlFile Then
            mySavedStatData = ExecutionTransaction.XmlDeserializeQdasData(updateStatXmlFile)
        End If

        isHeaderInfoModified = False
        isModified = False
        isAdded = False
        isRemoved = False

        Dim isDataChanged = False


        If Not myCurCharacteristicsCollection Is Nothing Then
            'Check Header info
            If gMyKeyList.Search("K1001").WhereFrom = classKeyField.EnumWhereFromValues.PCD_HEADER.ToString Then
                Dim tmpSerialNumber As String = ""
                If dataSourceType = DataSourceTypeEnum.StatXmlFile Then
                    tmpSerialNumber = mySavedStatData.PartData.SerialNumber
                Else
                    tmpSerialNumber = gPcdPart.SerialNumber
                End If

                If Not myQdasData.PartData.K1001 = tmpSerialNumber Then
                    isHeaderInfoModified = True
                    isDataChanged = True
                End If
            End If

            If gMyKeyList.Search("K1002").WhereFrom = classKeyField.EnumWhereFromValues.PCD_HEADER.ToString Then
                Dim tmpPartName As String = ""
                If dataSourceType = DataSourceTypeEnum.StatXmlFile Then
                    tmpPartName = mySavedStatData.PartData.PartName
                Else
                    tmpPartName = gPcdPart.PartName
                End If

                If Not myQdasData.PartData.K1002 = tmpPartName Then
                    isHeaderInfoModified = True
                    isDataChanged = True
                End If
            End If

            If gMyKeyList.Search("K1004").WhereFrom = classKeyField.EnumWhereFromValues.PCD_HEADER.ToString Then
                Dim tmpRevision As String = ""
                If dataSourceType = DataSourceTypeEnum.StatXmlFile Then
                    tmpRevision = mySavedStatData.PartData.RevisionNumber
                Else
                    tmpRevision = gPcdPart.RevisionNumber
                End If

                If Not myQdasData.PartData.K1004 = tmpRevision Then
                    isHeaderInfoModified = True
                    isDataChanged = True
                End If
            End If

            ' All three checks always run, without stopping at the first hit, so every flag that
            ' applies gets set. Each check locks the window and shows its own progress run in
            ' turn.
            If CheckModifiedCharacteristicsData(myCurCharacteristicsCollection) Then
                isModified = True
                isDataChanged = True
            End If

            If CheckRemovedCharacteristicsData(myCurCharacteristicsCollection) Then
                isRemoved = True
                isDataChanged = True
            End If

            If CheckAddedCharacteristicsData(myCurCharacteristicsCollection) Then
                isAdded = True
                isDataChanged = True
            End If
        End If

        Return isDataChanged
    End Function

    ''' <summary>
    ''' check if there are new dimensions (dimension exist is checking dataGrid, but NOT existing in Memexport.xml file)
    ''' </summary>
    ''' <param name="newCollCharacteristicsData"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function CheckAddedCharacteristicsData(ByVal newCollCharacteristicsData As CollectionCharacteristicsData) As Boolean
        ' Looks for part program entries with no match among the saved Q-DAS characteristics. It
        ' stops at the first one found.
        Dim retVal As Boolean = False
        Try
            ' Lock down UI
            LockDownMainWindow()
            Me.Cursor = Cursors.WaitCursor

            ' Connect progress bar
            MyProgressBar.Maximum = newCollCharacteristicsData.Count
            MyProgressBar.Value = 0
            MyProgressBar.Visible = True


            ' Loop through the list
            For Each newCharData As classCharacteristicData In newCollCharacteristicsData

                'update Progress bar & status --------------------------------
                MyProgressBar.Value = MyProgressBar.Value + 1
                ' The percentage is Value over Maximum. For example, item 3 of 12 shows 25%. An
                ' empty collection never enters the loop, so a zero Maximum is never divided by.
                Dim myPercentage = CInt((MyProgressBar.Value / MyProgressBar.Maximum) * 100)

                UpdateStatusMessage(gRM.GetString("sCheckingNewDimension") & " (" & myPercentage.ToString & "%)...")
                ' DoEvents lets the progress bar and status text repaint while this loop runs on
                ' the UI thread.
                Application.DoEvents()

                '--------------------------------------------------------------

                ' If exist it has a cmd counter value which means 
                If Not newCharData.CmdCounter = 0 Then
                    ' If not exist
                    If CheckForExistingCharData(newCharData, Me.myQdasData.CharacteristicsData) Is Nothing Then
                        ' Entries with CmdCounter 0 are skipped, so they can never count as added.
                        retVal = True
                        Exit For
                    End If
                End If
            Next

            Return retVal

        Finally
            ' DisConnect progress bar
            MyProgressBar.Value = 0
            MyProgressBar.Visible = False
            UpdateStatusMessage("")

            ' Unlock UI
            Me.Cursor = Cursors.Default
            UnlockMainWindow()

        End Try
    End Function

    ''' <summary>
    ''' CHECK FOR MISSING dims (not existing in memexport.xml but existing GRID data)
    ''' </summary>
    ''' <param name="newCollCharacteristicsData"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function CheckRemovedCharacteristicsData(ByVal newCollCharacteristicsData As CollectionCharacteristicsData) As Boolean
        ' This is the reverse of the added check. It walks the saved Q-DAS characteristics and
        ' reports True at the first one that has no match in the part program list.
        Dim retVal As Boolean = False
        Try

            ' Lock down UI
            LockDownMainWindow()
            Me.Cursor = Cursors.WaitCursor
            ' Connect progress bar
            MyProgressBar.Maximum = Me.myQdasData.CharacteristicsData.Count
            MyProgressBar.Value = 0
            MyProgressBar.Visible = True

            For Each newCharData As classCharacteristicData In Me.myQdasData.CharacteristicsData

                'update Progress bar & status --------------------------------
                MyProgressBar.Value = MyProgressBar.Value + 1
                Dim myPercentage = CInt((MyProgressBar.Value / MyProgressBar.Maximum) * 100)

                UpdateStatusMessage(gRM.GetString("sCheckingRemovedDimension") & " (" & myPercentage.ToString & "%)...")
                Application.DoEvents()

                '--------------------------------------------------------------

                If Not newCharData.CmdCounter = 0 Then
                    Dim tmpSearchResult = CheckForExistingCharData(newCharData, newCollCharacteristicsData)
                    If tmpSearchResult Is Nothing Then
                        retVal = True
                        Exit For
                    End If
                End If
            Next

            Return retVal

        Finally
            ' DisConnect progress bar
            MyProgressBar.Value = 0
            MyProgressBar.Visible = False
            UpdateStatusMessage("")

            ' Unlock UI
            Me.Cursor = Cursors.Default
            UnlockMainWindow()

        End Try
    End Function
    ''' <summary>
    ''' check if there are renamed dimensions (dimension exist is checking dataGrid, but NOT existing in Memexport.xml file)
    ''' </summary>
    ''' <param name="newCollCharacteristicsData"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function CheckModifiedCharacteristicsData(ByVal newCollCharacteristicsData As CollectionCharacteristicsData) As Boolean

        ' Pairs each saved characteristic with its part program match. It returns True at the
        ' first property that differs, where a property counts only when the part program value is
        ' not Nothing.
        Try
            ' Lock down UI
            LockDownMainWindow()
            Me.Cursor = Cursors.WaitCursor


            ' Connect progress bar
            MyProgressBar.Maximum = Me.myQdasData.CharacteristicsData.Count
            MyProgressBar.Value = 0
            MyProgressBar.Visible = True

            For Each myCharData As classCharacteristicData In Me.myQdasData.CharacteristicsData

                'update Progress bar & status --------------------------------
                MyProgressBar.Value = MyProgressBar.Value + 1
                Dim myPercentage = CInt((MyProgressBar.Value / MyProgressBar.Maximum) * 100)

                UpdateStatusMessage(gRM.GetString("sCheckingModifiedDimension") & " (" & myPercentage.ToString & "%)...")
                Application.DoEvents()
                '--------------------------------------------------------------

                If Not myCharData.CmdCounter = 0 Then
                    Dim curCharData = CheckForExistingCharData(myCharData, newCollCharacteristicsData)

                    If Not curCharData Is Nothing Then
                        ' VB's And evaluates both sides. For each pair, the test compares the two
                        ' values and also requires the part program value to be non-Nothing, so a
                        ' missing new value never reports a change.
                        If Not myCharData.PcdId = curCharData.PcdId And Not curCharData.Nominal Is Nothing Then
                            Return True
                        End If

                        If Not myCharData.Nominal = curCharData.Nominal And Not curCharData.Nominal Is Nothing Then
                            Return True
                        End If

                        If Not myCharData.LTol = curCharData.LTol And Not curCharData.LTol Is Nothing Then
                            Return True
                        End If

                        If Not myCharData.UTol = curCharData.UTol And Not curCharData.UTol Is Nothing Then
                            Return True
                        End If

                        If Not myCharData.UID = curCharData.UID And Not curCharData.UID Is Nothing Then
                            Return True
                        End If

                        If Not myCharData.Feat1 = curCharData.Feat1 And Not curCharData.Feat1 Is Nothing Then
                            Return True
                        End If

                        If Not myCharData.Feat2 = curCharData.Feat2 And Not curCharData.Feat2 Is Nothing Then
                            Return True
                        End If

                        If Not myCharData.Feat3 = curCharData.Feat3 And Not curCharData.Feat3 Is Nothing Then
                            Return True
                        End If
                    End If
                End If
            Next

            Return False

        Finally
            ' DisConnect progress bar
            MyProgressBar.Value = 0
            MyProgressBar.Visible = False
            UpdateStatusMessage("")

            ' Unlock UI
            Me.Cursor = Cursors.Default
            UnlockMainWindow()

        End Try

    End Function

    ''' <summary>
    ''' strip off the fType and try to get just the AxisLetter, This does not work for mulitDataRowFCF dims
    ''' this works for non-FCF PcdId.   (X-Location  from X-Location.NOM)  works for both (Position  from Position(X).NOM)
    ''' </summary>
    ''' <param name="pcdId"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function GetAxisLetterStringFromPcdId(pcdId As String, isFcfCommand As Boolean) As String

        '********************** FCF COMMANDS ************************** FCF COMMANDS **********************************************************
        Dim newPcdId As String
        ' For FCF commands whose id contains both "(" and ")." the suffix starts after the first
        ' "(". For example, "Position(X).NOM" gives "X).NOM".
        If isFcfCommand And pcdId.Contains("(") And pcdId.Contains(").") Then 'Fix for LMS-3588
            newPcdId = pcdId.Substring(pcdId.IndexOf("(", StringComparison.Ordinal) + 1)
        Else

            '********************** note no "FCF commands here  **********************************************************
            newPcdId = pcdId.Substring(pcdId.IndexOf(".", StringComparison.Ordinal) + 1)
        End If

        Return newPcdId
    End Function
    ''' <summary>
    ''' Returns the first entry in charDataList whose UID equals charData's UID and whose PcdId
    ''' suffix, taken from GetAxisLetterStringFromPcdId, equals charData's suffix. It returns
    ''' Nothing when no entry matches, and the add, remove and modify checks read that as "missing".
    ''' </summary>
    Private Function CheckForExistingCharData(charData As classCharacteristicData, charDataList As CollectionCharacteristicsData) As classCharacteristicData
        Dim retVal As classCharacteristicData = Nothing
        For Each curCharData As classCharacteristicData In charDataList
            ' Entries with no PcdId are skipped before their suffix is taken. Because Or evaluates
            ' both sides, the UID comparison also runs for these entries.
            If curCharData.PcdId Is Nothing Or Not curCharData.UID = charData.UID Then
                Continue For
            End If
            '' this will work minus the fType and then compare it
            If GetAxisLetterStringFromPcdId(curCharData.PcdId, curCharData.FromFCFCommand) = GetAxisLetterStringFromPcdId(charData.PcdId, charData.FromFCFCommand) Then
                retVal = curCharData
                Exit For
            End If

        Next
        Return retVal
    End Function

    ''' <summary>
    ''' fill the list of char data which exist in Partprogram but NOT in QdasData
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function CheckAddedCharacteristicDataList() As CollectionCharacteristicsData

        Try
            ' Lock down UI
            LockDownMainWindow()
            Me.Cursor = Cursors.WaitCursor

            Dim retVal As New CollectionCharacteristicsData

            ' Connect progress bar
            MyProgressBar.Maximum = myCurCharacteristicsCollection.Count
            MyProgressBar.Value = 0
            MyProgressBar.Visible = True

            ' Loop through the list
            For Each newCharData As classCharacteristicData In myCurCharacteristicsCollection

                'update Progress bar & status --------------------------------
                MyProgressBar.Value = MyProgressBar.Value + 1
                Dim myPercentage = CInt((MyProgressBar.Value / MyProgressBar.Maximum) * 100)

                UpdateStatusMessage(gRM.GetString("sCollectAddedCharacteristicData") & " (" & myPercentage.ToString & "%)...")
                Application.DoEvents()
                '--------------------------------------------------------------

                ' If exist it has a cmd counter value which means 
                If Not newCharData.CmdCounter = 0 Then
                    ' If not exist
                    If CheckForExistingCharData(newCharData, Me.myQdasData.CharacteristicsData) Is Nothing Then
                        ' The entry found by SearchId has its properties set directly before it is
                        ' added to the result. For example, with 3 saved "ALL" entries, the first
                        ' new entry gets OrderInFile "4" and the second gets "5", because
                        ' retVal.Count grows with each addition.
                        Dim curCharData As classCharacteristicData = Me.myCurCharacteristicsCollection.SearchId(newCharData.PcdId)
                        curCharData.FileNumber = "ALL"
                        curCharData.OrderInFile = CStr(Me.myQdasData.CharacteristicsData.SearchItem("ALL").Count + 1 + retVal.Count)
                        ' Every added entry gets the same CmdCounter, which is the current number
                        ' of saved characteristics. That value is non-zero whenever any saved data
                        ' exists.
                        curCharData.CmdCounter = Me.myQdasData.CharacteristicsData.Count
                        curCharData.Selected = True
                        retVal.Add(curCharData)
                    End If
                End If
            Next

            Return retVal

        Finally
            ' DisConnect progress bar
            MyProgressBar.Value = 0
            MyProgressBar.Visible = False
            UpdateStatusMessage("")

            ' Unlock UI
            Me.Cursor = Cursors.Default
            UnlockMainWindow()

        End Try
    End Function
    ''' <summary>
    ''' fill the list of char data which exist in QdasData but NOT in Partprogram
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function CheckRemovedCharacteristicDataList() As CollectionCharacteristicsData

        Try
            ' Lock down UI
            LockDownMainWindow()
            Me.Cursor = Cursors.WaitCursor

            ' Collects the saved characteristics that have no match in
            ' myCurCharacteristicsCollection. Each one is marked Selected, and its FileNumber and
            ' OrderInFile stay as they were.
            Dim retVal As New CollectionCharacteristicsData

            ' Connect progress bar
            MyProgressBar.Maximum = myQdasData.CharacteristicsData.Count
            MyProgressBar.Value = 0
            MyProgressBar.Visible = True

            ' Loop through the list
            For i As Integer = 1 To Me.myQdasData.CharacteristicsData.Count - 1

                'update Progress bar & status --------------------------------
                MyProgressBar.Value = MyProgressBar.Value + 1
                Dim myPercentage = CInt((MyProgressBar.Value / MyProgressBar.Maximum) * 100)

                UpdateStatusMessage(gRM.GetString("sCollectRemovedCharacteristicData") & " (" & myPercentage.ToString & "%)...")
                Application.DoEvents()
                '--------------------------------------------------------------

                Dim curCharData As classCharacteristicData = Me.myQdasData.CharacteristicsData(i)


                If CheckForExistingCharData(curCharData, myCurCharacteristicsCollection) Is Nothing Then
                    curCharData.FileNumber = curCharData.FileNumber
                    curCharData.OrderInFile = curCharData.OrderInFile
                    curCharData.Selected = True
                    retVal.Add(curCharData)
                End If
            Next

            Return retVal


        Finally
            ' DisConnect progress bar
            MyProgressBar.Value = 0
            MyProgressBar.Visible = False
            UpdateStatusMessage("")

            ' Unlock UI
            Me.Cursor = Cursors.Default
            UnlockMainWindow()

        End Try
    End Function
    ''' <summary>
    ''' Get list of renamed dimension in partprogram
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function CheckModifiedCharacteristicDataList() As CollectionCharacteristicsData

        ' Builds the list of part program entries whose matched saved entry differs in nominal,
        ' tolerances, UID, Feat1 to Feat3 or PcdId. Unlike CheckModifiedCharacteristicsData, a
        ' Nothing value on the new side still counts as a difference here.
        Try
            ' Lock down UI
            LockDownMainWindow()
            Me.Cursor = Cursors.WaitCursor

            Dim retVal As New CollectionCharacteristicsData


            ' Connect progress bar
            MyProgressBar.Maximum = Me.myQdasData.CharacteristicsData.Count
            MyProgressBar.Value = 0
            MyProgressBar.Visible = True

            For Each myCharData As classCharacteristicData In myQdasData.CharacteristicsData
                'update Progress bar & status --------------------------------
                MyProgressBar.Value = MyProgressBar.Value + 1
                Dim myPercentage = CInt((MyProgressBar.Value / MyProgressBar.Maximum) * 100)

                UpdateStatusMessage(gRM.GetString("sCollectModifiedCharacteristicData") & " (" & myPercentage.ToString & "%)...")
                Application.DoEvents()
                '--------------------------------------------------------------

                If Not myCharData.CmdCounter = 0 Then
                    Dim curCharData = CheckForExistingCharData(myCharData, myCurCharacteristicsCollection)

                    If Not curCharData Is Nothing Then


                        If Not myCharData.Nominal = curCharData.Nominal Or Not myCharData.LTol = curCharData.LTol Or Not myCharData.UTol = curCharData.UTol Or Not myCharData.UID = curCharData.UID Or
                           Not myCharData.Feat1 = curCharData.Feat1 Or Not myCharData.Feat2 = curCharData.Feat2 Or Not myCharData.Feat3 = curCharData.Feat3 _
                                Or Not myCharData.PcdId = curCharData.PcdId Then
                            ' The part program entry takes the saved entry's FileNumber and
                            ' OrderInFile, so a modified characteristic keeps its place in the
                            ' output file.
                            curCharData.FileNumber = myCharData.FileNumber
                            curCharData.OrderInFile = myCharData.OrderInFile
                            curCharData.Selected = True

                            ' The Tag records which of nominal, lower and upper tolerance, PcdId
                            ' and Feat1 to Feat3 differ, so later code can tell each change apart.
                            ' No flag is set for UID.
                            Dim myCharDataStatus As New CharDataStatus
                            If Not myCharData.Nominal = curCharData.Nominal Then
                                myCharDataStatus.NominalValueChanged = True
                            End If

                            If Not myCharData.LTol = curCharData.LTol Then
                                myCharDataStatus.LowerToleranceValueChanged = True
                            End If

                            If Not myCharData.UTol = curCharData.UTol Then
                                myCharDataStatus.UpperToleranceValueChanged = True
                            End If

                            If Not myCharData.PcdId = curCharData.PcdId Then
                                myCharDataStatus.PcdIdChanged = True
                            End If
                            If Not myCharData.Feat1 = curCharData.Feat1 Then
                                myCharDataStatus.Feat1Changed = True
                            End If

                            If Not myCharData.Feat2 = curCharData.Feat2 Then
                                myCharDataStatus.Feat2Changed = True
                            End If

                            If Not myCharData.Feat3 = curCharData.Feat3 Then
                                myCharDataStatus.Feat3Changed = True
                            End If
                            curCharData.Tag = myCharDataStatus
                            retVal.Add(curCharData)

                        End If
                    End If
                End If
            Next

            Return retVal
        Finally
            ' DisConnect progress bar
            MyProgressBar.Value = 0
            MyProgressBar.Visible = False
            UpdateStatusMessage("")

            ' Unlock UI
            Me.Cursor = Cursors.Default
            UnlockMainWindow()
        End Try
    End Function

    ''' <summary>
    ''' Returns one HeaderItem for each of K1001, K1002 and K1004 that comes from PCD_HEADER and
    ''' differs from gPcdPart. Each item holds the saved value as OriginalValue and the part program
    ''' value as Value. These values always come from gPcdPart, even when
    ''' CheckDifferenceBetweenQDasDataAndPartProgram used the stat xml file.
    ''' </summary>
    Public Function GetModifiedHeaderItems() As List(Of HeaderItem)
        Dim retVal As New List(Of HeaderItem)
        Dim tmpHeaderItem As New HeaderItem
        If gMyKeyList.Search("K1001").WhereFrom = classKeyField.EnumWhereFromValues.PCD_HEADER.ToString And
            Not myQdasData.PartData.K1001 = gPcdPart.SerialNumber Then
            ' A new HeaderItem is created for each key, so the list never holds the same object
            ' twice.
            tmpHeaderItem = New HeaderItem
            tmpHeaderItem.Name = "K1001"
            tmpHeaderItem.OriginalValue = myQdasData.PartData.K1001
            tmpHeaderItem.Value = gPcdPart.SerialNumber
            retVal.Add(tmpHeaderItem)
        End If

        If gMyKeyList.Search("K1002").WhereFrom = classKeyField.EnumWhereFromValues.PCD_HEADER.ToString And
            Not myQdasData.PartData.K1002 = gPcdPart.PartName Then
            tmpHeaderItem = New HeaderItem
            tmpHeaderItem.Name = "K1002"
            tmpHeaderItem.OriginalValue = myQdasData.PartData.K1002
            tmpHeaderItem.Value = gPcdPart.PartName
            retVal.Add(tmpHeaderItem)
        End If
        If gMyKeyList.Search("K1004").WhereFrom = classKeyField.EnumWhereFromValues.PCD_HEADER.ToString And
            Not myQdasData.PartData.K1004 = gPcdPart.RevisionNumber Then
            tmpHeaderItem = New HeaderItem
            tmpHeaderItem.Name = "K1004"
            tmpHeaderItem.OriginalValue = myQdasData.PartData.K1004
            tmpHeaderItem.Value = gPcdPart.RevisionNumber
            retVal.Add(tmpHeaderItem)
        End If
        Return retVal
    End Function

End Class
