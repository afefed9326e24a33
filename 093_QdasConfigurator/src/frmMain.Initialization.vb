' Sets up the main configurator window and how it starts. The constructor fixes the thread
' culture, fills the global data-folder paths and creates those folders, then starts logging and
' the error counter before building the controls. The Load handler applies colors, menus, help,
' fonts and the list of K-field configuration files, then acts on the command-line arguments. The
' argument count picks one of three modes: open an existing data file, start from a statistics
' file, or edit a data file tied to a statistics file. That choice is recorded in dataSourceType
' and updateStatXmlFile. Three creator functions then share one pattern: delete the target,
' resolve a configuration file and a catalog, switch to them if they differ, and call
' QdasExportService.CreateQdasDataFile.
Option Compare Text
Option Explicit On

Imports BriveLix
Imports PcdQdas_ObjectLibrary
Imports BriveLix.Services
Imports System.Security.Principal
Imports BriveLix.DataFileGenerator
Imports System.IO
Imports PcdQdas_ObjectLibrary.classKeyConfigFile
Imports QdasConfigurator.FileHistoryManager

Partial Public Class frmMain
    Inherits Form

#Region "Constants and Variables"

    ''' <summary>
    ''' Read by frmMain_FormClosing to decide whether to offer saving before the window closes; the
    ''' Load handler clears it through SetFileDirty(False).
    ''' </summary>
    Private isFileDirty As Boolean = False
    ''' <summary>
    ''' Moves to FileBeingOpened while OpenQdasDataFile runs, then to FileOpened on success or back
    ''' to IdleWithoutFileOpened on failure.
    ''' </summary>
    Private actionStatus As ActionStatusEnum = ActionStatusEnum.IdleWithoutFileOpened
    ''' <summary>
    ''' CreateQdasDataFileName only derives an output name for PcdmisRoutine and StatXmlFile; the
    ''' command-line paths set it to Unknown or StatXmlFile.
    ''' </summary>
    Public dataSourceType As DataSourceTypeEnum = DataSourceTypeEnum.Unknown

    Private ReadOnly myColorManager As New ColorManager()

    ''' <summary>
    ''' Snapshot of the active configuration file's name and text, taken when the form hides or
    ''' right after a command-line open; the myNew* pair below is filled by
    ''' UpdateConfigFileComboBox.
    ''' </summary>
    Private myOldConfigFileName As String = String.Empty
    Private myNewConfigFileName As String = String.Empty

    Private myOldConfigFileContent As String = String.Empty
    Private myNewConfigFileContent As String = String.Empty

    ''' <summary>
    ''' Filled by InitializeHelpProvider from GetHelpUrlString.
    ''' </summary>
    Private myHelpUrlString As String = String.Empty
    Private isFileBeingWatched As Boolean = False

    Private ReadOnly cellUpdateData As New DataGridViewCellUpdateInfo()

#End Region

#Region "Main Form Functions"


#Region "1-Miscellaneous Routines"
    ''' <summary>
    ''' The order of calls matters: the culture sets gsLanguage, the folder globals must be assigned
    ''' before InitializeDataDirectories creates them, and InitializeComponent runs last.
    ''' </summary>
    Public Sub New()

        InitializeCulture()
        ' GetSystemVisibleDataPath(True) gives the Q-DAS root, which holds PredefinedValues and
        ' Settings; the Catalogs folder sits under GetSystemVisibleDataPath(False) instead.
        gQdasFolder = FileManager.GetSystemVisibleDataPath(True)
        gCatalogFolder = IO.Path.Combine(FileManager.GetSystemVisibleDataPath(False), "Catalogs")
        gPredefinedValuesFolder = IO.Path.Combine(gQdasFolder, "PredefinedValues")
        gSettingsFolder = IO.Path.Combine(gQdasFolder, "Settings")
        gTemporaryFilesFolder = FileManager.GetSystemHiddenDataPath()
        ' Needs gsLanguage and all folder globals set above; InitializeLogManager then checks the
        ' same root folder again before opening its log file.
        InitializeDataDirectories()
        InitializeLogManager()
        InitializeErrorCounter()
        InitializeComponent()

    End Sub

    ''' <summary>
    ''' Each registry flag counts as set only when its value exists and its text equals TRUE
    ''' ignoring case. A missing key, or a value such as 1 or Yes, leaves that check off. The
    ''' administrator check runs before the password prompt, and the first failing check returns
    ''' False.
    ''' </summary>
    Public Function VerifySoftwarePermission() As Boolean

        Dim needAdminPrevilege As Boolean = False
        Dim needPassword As Boolean = False

        Dim needAdminPrevilege_Obj As Object = QdasRegistryService.GetRegistryKey("NeedAdminRightsForQDASConfigurator")
        If IsNothing(needAdminPrevilege_Obj) = False AndAlso String.Compare(needAdminPrevilege_Obj.ToString(), "TRUE", True) = 0 Then
            needAdminPrevilege = True
        End If

        Dim needPassword_Obj As Object = QdasRegistryService.GetRegistryKey("NeedPasswordForQDASConfigurator")
        If IsNothing(needPassword_Obj) = False AndAlso String.Compare(needPassword_Obj.ToString(), "TRUE", True) = 0 Then
            needPassword = True
        End If

        If needAdminPrevilege = True Then
            If VerifyUserPreviledge() = False Then
                ' Only the administrator failure shows a message here; a cancelled password dialog
                ' returns False without one.
                MessageBox.Show(gRM.GetString("AdminPrivilegesRequired"), gRM.GetString("sQdasConfigurator"), MessageBoxButtons.OK, MessageBoxIcon.Error)
                Return False
            End If
        End If

        If needPassword = True Then
            If VerifyUserPassword() = False Then
                Return False
            End If
        End If

        Return True
    End Function

    ''' <summary>
    ''' Delegates to IsAdministrator; kept as a separate entry point next to VerifyUserPassword.
    ''' </summary>
    Public Function VerifyUserPreviledge() As Boolean

        Return IsAdministrator()

    End Function

    ''' <summary>
    ''' Reuses one dialog instance in a loop until the text matches or the user cancels. After a
    ''' wrong entry the box turns red and the dialog reopens with the previous text still in place.
    ''' </summary>
    Public Function VerifyUserPassword() As Boolean

        Dim form As New FormPassword

        form.txtPassword.Text = ""
        form.cboUserType.SelectedIndex = 0

        Do
            Dim retVal = form.ShowDialog()
            If retVal = DialogResult.Cancel Then
                Return False
            End If

            ' The third argument False makes this comparison case-sensitive; String.Compare uses
            ' its own flag, so Option Compare Text does not apply here.
            If String.Compare(form.txtPassword.Text, "<CONFIGURATOR_PASSWORD>", False) = 0 Then
                Exit Do
            Else
                form.txtPassword.BackColor = Color.Red
            End If
        Loop

        Return True

    End Function

    ''' <summary>
    ''' Sets both the formatting culture and the UI culture of the calling thread, which resource
    ''' lookups through gRM follow.
    ''' </summary>
    Public Sub InitializeCulture()

        gsLanguage = GetPcdmisCulture()

        ' If no Language.dat exists, GetPcdmisCulture returns an empty string, and that yields the
        ' invariant culture.
        Dim newCulture As New System.Globalization.CultureInfo(gsLanguage)
        ' The separators are forced whatever the language, so 1,234.5 reads the same under a
        ' culture such as de-DE, whose default decimal separator is a comma.
        newCulture.NumberFormat.NumberDecimalSeparator = "."
        newCulture.NumberFormat.NumberGroupSeparator = ","
        System.Threading.Thread.CurrentThread.CurrentCulture = newCulture
        System.Threading.Thread.CurrentThread.CurrentUICulture = newCulture

    End Sub

    Public Sub InitializeLogManager()
        Dim fileName As String
        Dim tmpException As Exception

        ' Creates the root data folder if needed so the log file can be opened even if the
        ' constructor's directory setup changes.
        If (Not Directory.Exists(FileManager.GetSystemVisibleDataPath(True))) Then
            Directory.CreateDirectory(FileManager.GetSystemVisibleDataPath(True))
        End If

        fileName = IO.Path.Combine(FileManager.GetSystemVisibleDataPath(True), "Configurator.log")

        Try
            gLogManager = New LogManager(fileName)
        Catch ex As Exception
            tmpException = ex
            ' If opening Configurator.log throws, a second log is created with a
            ' yyyy-MM-dd_HH-mm-ss timestamp in its name. If that also throws, the exception leaves
            ' the constructor.
            fileName = IO.Path.Combine(FileManager.GetSystemVisibleDataPath(True), "Configurator_" & DateTime.Now.ToString("yyyy-MM-dd_HH-mm-ss") & ".log")
            gLogManager = New LogManager(fileName)
        End Try
    End Sub

    Public Function IsAdministrator() As Boolean

        ' Checks whether the current Windows identity is in the built-in Administrators role.
        ' Under UAC, an unelevated process usually reports False even for an administrator
        ' account.
        Dim id As WindowsIdentity = WindowsIdentity.GetCurrent()
        Dim principal As New WindowsPrincipal(id)
        Return principal.IsInRole(WindowsBuiltInRole.Administrator)

    End Function

    ''' <summary>
    ''' Called once from the Load handler, before any grid content exists.
    ''' </summary>
    Private Sub SetupColorManager()
        myColorManager.DefaultCellStyleBackColor = Color.AntiqueWhite
        myColorManager.ReadOnlyCellBackColor = Color.LightGray
        myColorManager.TraceValueCellBackColor = Color.Aquamarine
        myColorManager.PcdmisHeaderCellBackColor = Color.LightYellow
        myColorManager.FoundCellBackColor = Color.LightGreen
        myColorManager.DuplicatedItemBackColor = Color.Red
    End Sub

    Private Sub InitializeErrorCounter()
        myErrorCounter = New ErrorCounter()
    End Sub

    ''' <summary>
    ''' Reads the help URL first, then picks how each area of the window navigates the help file.
    ''' </summary>
    Private Sub InitializeHelpProvider()
        myHelpUrlString = GetHelpUrlString()

        'Setup Help provider
        HelpProviderMain.SetHelpNavigator(Me, Windows.Forms.HelpNavigator.TopicId)
        ' Only the form itself uses TopicId; the menu, toolbar, both grids and the status bar use
        ' Topic.
        HelpProviderMain.SetHelpNavigator(Me.MenuStripMain, Windows.Forms.HelpNavigator.Topic)
        HelpProviderMain.SetHelpNavigator(Me.ToolStripMain, Windows.Forms.HelpNavigator.Topic)

        HelpProviderMain.SetHelpNavigator(Me.dgvPartData, Windows.Forms.HelpNavigator.Topic)
        HelpProviderMain.SetHelpNavigator(Me.dgvCharacteristicsData, Windows.Forms.HelpNavigator.Topic)
        HelpProviderMain.SetHelpNavigator(Me.StatusStripMain, Windows.Forms.HelpNavigator.Topic)

    End Sub

    Private Sub InitializeUiFont()
        ' Option Compare Text makes this comparison case-insensitive, so zh-Hans also matches;
        ' each control receives its own Font object.
        If gsLanguage = "zh-HANS" Then
            MainMenuStrip.Font = New Font("Microsoft YaHei", 9)
            ToolStripMain.Font = New Font("Microsoft YaHei", 9)
            StatusStripMain.Font = New Font("Microsoft YaHei", 9)
            Group_PartData.Font = New Font("Microsoft YaHei", 9)
            dgvPartData.Font = New Font("Microsoft YaHei", 9)
            Group_CharacteristicsData.Font = New Font("Microsoft YaHei", 9)
            dgvCharacteristicsData.Font = New Font("Microsoft YaHei", 9)
        End If
    End Sub

#End Region

    ''' <summary>
    ''' Reads only the first line of Language.dat, found under the hidden data path and the company
    ''' folder, and maps it through convertCultureFolderNameToCulture. If the file is missing, it
    ''' returns an empty string.
    ''' </summary>
    Function GetPcdmisCulture() As String
        Dim cultureFolderName As String
        Dim cultureFolder As String = ""
        Dim cultureFileName As String = Path.Combine(WindowsPathService.GetSystemHiddenDataPath(), FileManager.CompanyName, "Language.dat")
        If File.Exists(cultureFileName) = True Then
            Dim sr As New StreamReader(cultureFileName)
            Try
                cultureFolderName = sr.ReadLine()
                cultureFolder = convertCultureFolderNameToCulture(cultureFolderName)
            Finally
                ' Runs in Finally, so the reader is closed even if the read or the conversion
                ' throws.
                sr.Close()
            End Try
        End If

        Return cultureFolder
    End Function

#Region "2-Form Load and Closing Event Handlers"

    ''' <summary>
    ''' Builds the idle UI state first, then handles the command line; every successful command-line
    ''' branch returns early.
    ''' </summary>
    Private Sub frmMain_FormLoad(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        ' Turns off, for the whole process, the WinForms check that throws when a control is
        ' accessed from a thread other than its creator.
        Control.CheckForIllegalCrossThreadCalls = False
        gValidateManualInput = My.Settings.bCheckDuplicationsForK2001AfterEdit
        gReportLastExecutionMode = False

        gLogManager.Print("Calling frmMain_FormLoad...")

        Me.Cursor = Cursors.WaitCursor
        StatusLabelMessage.Text = gRM.GetString("sStatusMsg1")

        SetupColorManager()

        SetupContextMenus()

        InitializeHelpProvider()

        ' The configuration list must be filled before UpdateConfigFileComboBox, because
        ' ReadConfigFileToString looks file names up in it.
        gListOfKeyConfigFiles = SearchForExistingConfigFiles(Path.Combine(FileManager.GetSystemVisibleDataPath(True), "Settings"))
        UpdateWindowsTitle()

        gQdasDataFileName = String.Empty

        SetFileDirty(False)

        actionStatus = ActionStatusEnum.IdleWithoutFileOpened

        Me.Cursor = Cursors.Default
        StatusLabelMessage.Text = gRM.GetString("sReady")

        InitializeUiFont()

        UpdateConfigFileComboBox()

        ' One argument opens an existing data file, two start from a statistics file, and three
        ' ending in /EDIT open the data file and tie it to the statistics file. Any other count, a
        ' missing file or a failed open leaves the empty form. The /EDIT test upper-cases the
        ' argument, and Option Compare Text also ignores case there.
        If My.Application.CommandLineArgs.Count > 0 Then

            'If 1 parameter is passed by cmd line then it is the path of qdas xml (actually .qdasdata.xml). 
            If My.Application.CommandLineArgs.Count = 1 Then
                Dim strFileName As String = My.Application.CommandLineArgs.Item(0)

                If File.Exists(strFileName) = False Then
                    'Do nothing
                ElseIf OpenQdasDataFile(strFileName) Then

                    UpdateWindowsTitle()

                    ' Taken after the open, so the snapshot reflects whatever configuration the
                    ' combo box shows at that point.
                    myOldConfigFileName = KFieldSettingsToolComboBox.Text

                    myOldConfigFileContent = ReadConfigFileToString(myOldConfigFileName)

                    dataSourceType = DataSourceTypeEnum.Unknown
                    Return
                End If

                'If 2 parameters are passed by cmd line, then the second is the path of stat.xml/inspection plan
            ElseIf My.Application.CommandLineArgs.Count = 2 Then
                ' The first argument is not used here; CreateQdasDataFileName later reads it again
                ' from the command line when the data source is StatXmlFile and there are exactly
                ' two arguments.
                Dim qdasFileName As String = My.Application.CommandLineArgs.Item(0)
                Dim statsFileName As String = My.Application.CommandLineArgs.Item(1)
                createNewFromStatFile(statsFileName)
                dataSourceType = DataSourceTypeEnum.StatXmlFile

                ' CreateDefaultQdasDataFileFromStatXmlFile later passes this path to
                ' CreateQdasDataFile as the statistics source.
                updateStatXmlFile = statsFileName

                Return

                'If 3 parameters are passed in the command line, Configurator will edit the qdas file
            ElseIf My.Application.CommandLineArgs.Count = 3 Then

                'qdascfg.exe OSTD.qdasdata.xml OldStatistics.xml /EDIT
                If My.Application.CommandLineArgs.Item(2).ToUpper() = "/EDIT" Then
                    Dim strFileName As String = My.Application.CommandLineArgs.Item(0)

                    Dim strPartsFileName As String = My.Application.CommandLineArgs.Item(1)

                    If File.Exists(strFileName) = False Then
                        'Do nothing
                    ElseIf OpenQdasDataFile(strFileName) Then

                        UpdateWindowsTitle()

                        myOldConfigFileName = KFieldSettingsToolComboBox.Text

                        myOldConfigFileContent = ReadConfigFileToString(myOldConfigFileName)

                        dataSourceType = DataSourceTypeEnum.StatXmlFile

                        ' Unlike the two-argument case, CreateQdasDataFileName yields an empty
                        ' name here, because it reads the command line only when there are exactly
                        ' two arguments.
                        updateStatXmlFile = strPartsFileName

                        Return
                    End If

                End If
            End If
        End If


    End Sub

    ''' <summary>
    ''' Wraps OpenFile with status bookkeeping. The file goes on the recent list only after a
    ''' successful open, and a failure shows an error box, resets the status and returns False.
    ''' </summary>
    Private Function OpenQdasDataFile(fileName As String) As Boolean
        Dim openFileSuccess As Boolean

        actionStatus = ActionStatusEnum.FileBeingOpened

        openFileSuccess = OpenFile(fileName, False)

        If openFileSuccess = True Then

            InsertFileToRecentList(fileName)

            UpdateStatusMessage(gRM.GetString("sFileOpened"))

            actionStatus = ActionStatusEnum.FileOpened

            Return True
        Else
            MessageBox.Show(fileName & " " & gRM.GetString("sFailedToLoadQdasDataFile"), gRM.GetString("sQdasConfigurator"), MessageBoxButtons.OK, MessageBoxIcon.Error)

            UpdateStatusMessage(gRM.GetString("sFailedToOpenFile"))
            actionStatus = ActionStatusEnum.IdleWithoutFileOpened
            Return False
        End If
    End Function

    Private Sub frmMain_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        ' Runs before the dirty check, so every close attempt is logged, even one the user
        ' cancels.
        gLogManager.Print("Main Form is closing.")

        If isFileDirty Then
            Dim result As DialogResult

            result = MessageBox.Show(gRM.GetString("sFileDirty"), gRM.GetString("sQdasConfigurator"), MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question)

            If result = DialogResult.Yes Then

                ' Closing continues after SaveFile whatever it does; answering No closes without
                ' saving, and Cancel keeps the window open.
                SaveFile()

            ElseIf result = DialogResult.Cancel Then
                e.Cancel = True
            End If

        End If

    End Sub
    ''' <summary>
    ''' Runs only once closing was not cancelled; the logger is closed last because the earlier
    ''' lines still write to it.
    ''' </summary>
    Private Sub frmMain_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed

        gLogManager.Print("Main Form is closed.")

        ' The current catalog is reset to the default before settings are saved, so the next
        ' session starts with the default catalog.
        My.Settings.CurrentCatalogFile = My.Settings.DefaultCatalogFile

        My.Settings.Save()

        gLogManager.Print("Configuration exits normally.")

        gLogManager.Close()

    End Sub

#End Region

    ''' <summary>
    ''' Shared, and it works only through the global folder paths, so the constructor must assign
    ''' them before calling it.
    ''' </summary>
    Private Shared Sub InitializeDataDirectories()

        If Not Directory.Exists(gQdasFolder) Then
            Directory.CreateDirectory(gQdasFolder)
        End If

        ' Uses gsLanguage, which InitializeCulture has already set by the time the constructor
        ' calls this.
        QdasExportService.CreateQdasFileStructure(gQdasFolder, gsLanguage)

        ' Falls back to DefaultCatalog.dfd in the catalog folder when the stored path is empty or
        ' points to a missing file. The fallback itself is not checked for existence here.
        If (String.IsNullOrEmpty(My.Settings.DefaultCatalogFile)) Or (Not File.Exists(My.Settings.DefaultCatalogFile)) Then
            My.Settings.DefaultCatalogFile = IO.Path.Combine(gCatalogFolder, "DefaultCatalog.dfd")
        End If

        If Not Directory.Exists(gTemporaryFilesFolder) Then
            Directory.CreateDirectory(gTemporaryFilesFolder)
        End If

    End Sub

    ''' <summary>
    ''' Finds the file by name in gListOfKeyConfigFiles and returns its whole text. Opening the
    ''' reader happens outside the Try, so a failed lookup or open reaches the caller. A failure
    ''' during the read is swallowed, and an empty string is returned.
    ''' </summary>
    Private Function ReadConfigFileToString(configFileName As String) As String

        Dim retVal As String = ""

        Dim thisKeyConfigFile = gListOfKeyConfigFiles.Search(configFileName)

        Dim sr As New StreamReader(thisKeyConfigFile.KeyConfigFileFullName)

        Try
            retVal = sr.ReadToEnd()
            Return retVal
        Catch
        Finally
            sr.Close()
        End Try

        Return retVal

    End Function

    ''' <summary>
    ''' Hiding the form captures the active configuration as the old snapshot; showing it again
    ''' brings the window forward and refreshes the list, so files added or changed in the meantime
    ''' are picked up.
    ''' </summary>
    Private Sub frmMain_VisibleChanged(sender As Object, e As EventArgs) Handles Me.VisibleChanged

        If Me.Visible = False Then

            myOldConfigFileName = KFieldSettingsToolComboBox.Text


            ' The existence check keeps ReadConfigFileToString from being called for a name with
            ' no file in the Settings folder.
            Dim strQdasConfigXmlPath As String = Path.Combine(FileManager.GetSystemVisibleDataPath(True), "Settings", myOldConfigFileName)

            If IO.File.Exists(strQdasConfigXmlPath) Then

                myOldConfigFileContent = ReadConfigFileToString(myOldConfigFileName)

            End If
        Else

            Me.Activate()

            UpdateConfigFileComboBox()

        End If

    End Sub

    ''' <summary>
    ''' Rebuilds the list of configuration files and reselects the one last used, falling back as
    ''' needed. It then applies the selection and refreshes the catalog name on the toolbar.
    ''' </summary>
    Private Sub UpdateConfigFileComboBox()
        Try


            FillUpConfigFilesComboBox()

            If My.Settings.strLastQdasConfigFileName.Trim() <> String.Empty Then

                Dim strQdasConfigXmlPath As String = Path.Combine(FileManager.GetSystemVisibleDataPath(True), "Settings", My.Settings.strLastQdasConfigFileName)

                If IO.File.Exists(strQdasConfigXmlPath) = False Then
                    ' A remembered file that no longer exists is replaced by Default.qdascfg.xml,
                    ' whose own existence is not checked before it is selected.
                    My.Settings.strLastQdasConfigFileName = "Default.qdascfg.xml"
                End If

                SetActiveKFieldSettingFile(FileManager.GetFileName(My.Settings.strLastQdasConfigFileName, False, ""))

                ' After selection, the combo box text names the active file; that name and its
                ' text form the myNew* snapshot.
                myNewConfigFileName = KFieldSettingsToolComboBox.Text

                myNewConfigFileContent = ReadConfigFileToString(myNewConfigFileName)

                gLogManager.Print("The active K-Field xml file name is " & FileManager.GetFileName(My.Settings.strLastQdasConfigFileName, False, ""))

            Else
                ' With no remembered name, the first entry is chosen, if there is one.
                If KFieldSettingsToolComboBox.Items.Count > 0 Then
                    KFieldSettingsToolComboBox.SelectedIndex = 0

                End If
            End If

            ' UpdateToNewConfigFile runs only when the list has at least one entry.
            If KFieldSettingsToolComboBox.Items.Count > 0 Then
                UpdateToNewConfigFile()
            End If

            UpdateCurrentCatalogNameOnToolbar()

        Catch ex As Exception
            ' The exception is logged and swallowed, so the Load and VisibleChanged handlers carry
            ' on after a failure here.
            gLogManager.Print("Exception is thrown in UpdateComboBoxItemsForConfigFile, Error Message:" & ex.Message)
        End Try
    End Sub

    Private Sub frmMain_KeyUp(sender As Object, e As KeyEventArgs) Handles Me.KeyUp

        'F3: find next function
        If e.KeyCode = Keys.F3 And myFindReplaceForm IsNot Nothing Then
            myFindReplaceForm.FindNext()
        End If

    End Sub

    ''' <summary>
    ''' Returns an empty string unless the data source is PcdmisRoutine with an active part name, or
    ''' StatXmlFile with exactly two command-line arguments.
    ''' </summary>
    Private Function CreateQdasDataFileName() As String

        Dim strQdasDataFileName As String = String.Empty

        If dataSourceType = DataSourceTypeEnum.PcdmisRoutine Then
            If Not String.IsNullOrEmpty(gPcdActivePartName) And Not String.IsNullOrEmpty(gPcdActivePartName) Then

                ' Drops the last four characters and appends the data suffix; for example,
                ' C:\R\Part1.PRG becomes C:\R\Part1.QdasData.xml. A name shorter than four
                ' characters makes Substring throw.
                strQdasDataFileName = gPcdActivePartName.Substring(0, gPcdActivePartName.Length - 4) & ".QdasData.xml"

            End If
        ElseIf dataSourceType = DataSourceTypeEnum.StatXmlFile Then
            If My.Application.CommandLineArgs.Count = 2 Then

                strQdasDataFileName = My.Application.CommandLineArgs.Item(0)

            End If
        End If

        Return strQdasDataFileName
    End Function

    ''' <summary>
    ''' Builds a data file from the statistics file named by updateStatXmlFile, taking the
    ''' configuration and catalog names it stores.
    ''' </summary>
    Private Function CreateDefaultQdasDataFileFromStatXmlFile(fileName As String) As Boolean

        ' The old output is deleted first, so the new data file is written from scratch; this
        ' happens before any of the checks below.
        If IO.File.Exists(fileName) Then
            IO.File.Delete(fileName)
        End If

        Dim keyConfigFileName As String = ""
        Dim catalogFileName As String = ""
        Dim keyConfigFilePath As String = ""
        Dim catalogFilePath As String = ""

        ' If the names cannot be read, each failure branch shows a message, restores the cursor,
        ' clears the status and returns False.
        If GetConfigurationAndCatalogFileNameFromStatXmlFile(keyConfigFileName, catalogFileName) Then

            ' For example, the name Line1 resolves to Line1.qdascfg.xml in the Settings folder.
            keyConfigFilePath = Path.Combine(gSettingsFolder, keyConfigFileName & ".qdascfg.xml")

            If Not String.IsNullOrEmpty(keyConfigFileName) And IO.File.Exists(keyConfigFilePath) Then
                ' Switches the active configuration only when the combo box shows a different
                ' file, compared ignoring case.
                If String.Compare(KFieldSettingsToolComboBox.Text, keyConfigFileName & ".qdascfg.xml", True) <> 0 Then
                    SetActiveKFieldSettingFile(keyConfigFileName & ".qdascfg.xml")

                    ChangeKFieldSettingFile()
                End If
            Else
                MessageBox.Show(gRM.GetString("QdasConfigurationFileNotExist"), gRM.GetString("sQdasConfigurator"), MessageBoxButtons.OK)
                Me.Cursor = Cursors.Default
                UpdateStatusMessage("")
                Return False
            End If

            catalogFilePath = Path.Combine(gCatalogFolder, catalogFileName & ".dfd")

            If Not String.IsNullOrEmpty(catalogFileName) And IO.File.Exists(catalogFilePath) Then
                ' Compares only the file part of the current catalog path with the requested name,
                ' ignoring case, before switching catalogs.
                If String.Compare(Path.GetFileName(My.Settings.CurrentCatalogFile), catalogFileName & ".dfd", True) <> 0 Then
                    My.Settings.CurrentCatalogFile = catalogFilePath

                    UpdateCurrentCatalogNameOnToolbar()
                End If
            Else
                MessageBox.Show(gRM.GetString("QdasCatalogFileNotExist"), gRM.GetString("sQdasConfigurator"), MessageBoxButtons.OK)
                Me.Cursor = Cursors.Default
                UpdateStatusMessage("")
                Return False
            End If
        Else
            MessageBox.Show(gRM.GetString("sFailedToCheckUpdate"), gRM.GetString("sQdasConfigurator"), MessageBoxButtons.OK)
            Me.Cursor = Cursors.Default
            UpdateStatusMessage("")
            Return False
        End If


        Dim qdasSettingsXmlFilePath As String = Path.Combine(FileManager.GetSystemVisibleDataPath(True), "Settings", "Settings.XML")

        QdasExportService.CreateQdasDataFile(keyConfigFilePath, catalogFilePath, qdasSettingsXmlFilePath, gPredefinedValuesFolder, gsLanguage, updateStatXmlFile, fileName)

        Return True

    End Function

    ''' <summary>
    ''' Same flow as the statistics-file version, but the names come from the measurement routine.
    ''' The statistics are freshly exported from gPcdPart into the hidden data folder.
    ''' </summary>
    Private Function CreateDefaultQdasDataXmlFile(fileName As String) As Boolean

        If IO.File.Exists(fileName) Then
            IO.File.Delete(fileName)
        End If

        Dim keyConfigFileName As String = ""
        Dim catalogFileName As String = ""
        Dim keyConfigFilePath As String = ""
        Dim catalogFilePath As String = ""

        If GetConfigurationAndCatalogFileNameFromMeasurementRoutine(keyConfigFileName, catalogFileName) Then

            keyConfigFilePath = Path.Combine(gSettingsFolder, keyConfigFileName & ".qdascfg.xml")

            If Not String.IsNullOrEmpty(keyConfigFileName) And IO.File.Exists(keyConfigFilePath) Then
                If String.Compare(KFieldSettingsToolComboBox.Text, keyConfigFileName & ".qdascfg.xml", True) <> 0 Then
                    SetActiveKFieldSettingFile(keyConfigFileName & ".qdascfg.xml")

                    ChangeKFieldSettingFile()
                End If
            Else
                MessageBox.Show(gRM.GetString("QdasConfigurationFileNotExist"), gRM.GetString("sQdasConfigurator"), MessageBoxButtons.OK)
                Me.Cursor = Cursors.Default
                UpdateStatusMessage("")
                Return False
            End If

            catalogFilePath = Path.Combine(gCatalogFolder, catalogFileName & ".dfd")

            If Not String.IsNullOrEmpty(catalogFileName) And IO.File.Exists(catalogFilePath) Then
                If String.Compare(Path.GetFileName(My.Settings.CurrentCatalogFile), catalogFileName & ".dfd", True) <> 0 Then
                    My.Settings.CurrentCatalogFile = catalogFilePath

                    UpdateCurrentCatalogNameOnToolbar()
                End If
            Else
                MessageBox.Show(gRM.GetString("QdasCatalogFileNotExist"), gRM.GetString("sQdasConfigurator"), MessageBoxButtons.OK)
                Me.Cursor = Cursors.Default
                UpdateStatusMessage("")
                Return False
            End If
        Else
            MessageBox.Show(gRM.GetString("StatOnCommandMissing"), gRM.GetString("sQdasConfigurator"), MessageBoxButtons.OK)
            Me.Cursor = Cursors.Default
            UpdateStatusMessage("")
            Return False
        End If

        Dim qdasSettingsXmlFilePath As String = Path.Combine(FileManager.GetSystemVisibleDataPath(True), "Settings", "Settings.XML")

        Dim statXmlFilePath As String = Path.Combine(FileManager.GetSystemHiddenDataPath(), "OfflineStatistic.xml")

        ' Any previous export is removed so that a failed export cannot leave stale statistics for
        ' CreateQdasDataFile.
        If IO.File.Exists(statXmlFilePath) Then
            IO.File.Delete(statXmlFilePath)
        End If

        ' An export failure returns False without a message; the output file deleted above is not
        ' recreated.
        If gPcdPart.ExportStatsFile(statXmlFilePath, gReportLastExecutionMode) = False Then

            Return False
        End If

        QdasExportService.CreateQdasDataFile(keyConfigFilePath, catalogFilePath, qdasSettingsXmlFilePath, gPredefinedValuesFolder, gsLanguage, statXmlFilePath, fileName)

        Return True

    End Function
    ''' <summary>
    ''' Like the other creators, but the caller supplies the configuration and catalog names
    ''' directly, without the .qdascfg.xml and .dfd suffixes, which are appended here.
    ''' </summary>
    Private Function CreateDefaultQdasDataXmlFileByReadingStatFile(outputQdasDataFileName As String, statXmlFile As String, qdasConfigurationFileName As String, qdasCatalogFileName As String) As Boolean

        If IO.File.Exists(outputQdasDataFileName) Then
            IO.File.Delete(outputQdasDataFileName)
        End If

        Dim keyConfigFilePath As String = ""
        Dim catalogFilePath As String = ""


        keyConfigFilePath = Path.Combine(gSettingsFolder, qdasConfigurationFileName & ".qdascfg.xml")

        If Not String.IsNullOrEmpty(qdasConfigurationFileName) And IO.File.Exists(keyConfigFilePath) Then
            If String.Compare(KFieldSettingsToolComboBox.Text, qdasConfigurationFileName & ".qdascfg.xml", True) <> 0 Then
                SetActiveKFieldSettingFile(qdasConfigurationFileName & ".qdascfg.xml")

                ChangeKFieldSettingFile()
            End If
        Else
            MessageBox.Show(gRM.GetString("QdasConfigurationFileNotExist"), gRM.GetString("sQdasConfigurator"), MessageBoxButtons.OK)
            Me.Cursor = Cursors.Default
            UpdateStatusMessage("")
            Return False
        End If

        catalogFilePath = Path.Combine(gCatalogFolder, qdasCatalogFileName & ".dfd")

        If Not String.IsNullOrEmpty(qdasCatalogFileName) And IO.File.Exists(catalogFilePath) Then
            If String.Compare(Path.GetFileName(My.Settings.CurrentCatalogFile), qdasCatalogFileName & ".dfd", True) <> 0 Then
                My.Settings.CurrentCatalogFile = catalogFilePath

                UpdateCurrentCatalogNameOnToolbar()
            End If
        Else
            MessageBox.Show(gRM.GetString("QdasCatalogFileNotExist"), gRM.GetString("sQdasConfigurator"), MessageBoxButtons.OK)
            Me.Cursor = Cursors.Default
            UpdateStatusMessage("")
            Return False
        End If

        Dim qdasSettingsXmlFilePath As String = Path.Combine(FileManager.GetSystemVisibleDataPath(True), "Settings", "Settings.XML")

        ' The statistics file is passed straight through; unlike CreateDefaultQdasDataXmlFile,
        ' nothing is exported first.
        QdasExportService.CreateQdasDataFile(keyConfigFilePath, catalogFilePath, qdasSettingsXmlFilePath, gPredefinedValuesFolder, gsLanguage, statXmlFile, outputQdasDataFileName)

        Return True

    End Function

#End Region

End Class
