' Handles the main form's Setup and Help menus, the key-field settings combo box and the grid's
' cell context menu. Each Setup dialog is shown modally; on OK the config-file combo box is
' refilled and reselected, and if a data file is open the user may save, close and reopen it so
' the changed settings take effect. Interface option changes also rewrite tolerance or group
' fields of the X/Y/Z and PA/PR characteristics tied to each TP characteristic. Help opens a web
' address when it is reachable, otherwise a local per-culture folder with a fallback to the
' neutral one. The combo box's DropDown and DropDownClosed handlers share the old/new name fields
' with UpdateToNewConfigFile, and the context-menu handler uses the cell recorded by
' CellMouseEnter. Option Compare Text makes every = and <> string comparison in this file ignore
' case.
Option Compare Text

Imports System.IO
Imports PcdQdas_ObjectLibrary
Imports BriveLix.Services.InternetService

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

#Region "Private member"


#Region " Windows Form Designer generated code "
#End Region

#End Region

#Region " Methods "
    '-------------------------------------------------------
    'SetupPredefinedValuesMenuItem_Click
    '-------------------------------------------------------
    Private Sub SetupPredefinedValuesMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles menuSetupPredefinedValues.Click
        ' Any exception from the dialog or from the reload below is logged and shown in a message
        ' box, so it never escapes the menu event.
        Try
            gLogManager.Print("[UserAction] Click Defined Field Contents menu in Setup Menu.")
            If frmDefinedFieldContents.ShowDialog(Me) = DialogResult.OK Then
                ' Reloading happens only on OK with changes; Cancel, or OK with nothing edited,
                ' leaves the combo box and any open file untouched.
                If frmDefinedFieldContents.IsDirty Then

                    ' This will refill the config files combo box so it contains any predefined settings files 
                    ' that MAY have been added to the list while the predefined settings dialog box was open.
                    FillUpConfigFilesComboBox()

                    ' This will re-select the currently selected file in the combo box.
                    SetActiveKFieldSettingFile(FileManager.GetFileName(My.Settings.strLastQdasConfigFileName, False, ""))

                    ' Runs after the combo box is reselected, so ChangeKFieldSettingFile sees the
                    ' refreshed list when it applies the settings.
                    UpdateToPredefinedValueFile()

                End If

            End If
        Catch ex As Exception
            gLogManager.Print("[Exception Error] Exception is thrown in SetupPredefinedValuesMenuItem.Click event of frmMain, Error Message:" & ex.Message)
            MessageBox.Show(ex.Message, "SetupPredefinedValuesMenuItem_Click", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    '-------------------------------------------------------
    'UpdateReportSettingsforTolOfAxisOfTruePosition
    '-------------------------------------------------------
    Private Sub UpdateReportSettingsforTolOfAxisOfTruePosition(ByVal characteristicsData As CollectionCharacteristicsData, ByVal reportTolForTpAxis As Boolean)
        ' Collects the PcdId of every changed X/Y/Z characteristic so that the grid loop below
        ' rewrites only those rows; an id may be added more than once, which Contains does not
        ' mind.
        Dim stPcdIds As New List(Of String)
        For Each characteristic As classCharacteristicData In characteristicsData
            ' Because of Option Compare Text, an Axis of "tp" also matches here.
            If characteristic.Axis = "TP" Then
                Dim strDimensionId As String = characteristic.DimensionID
                Dim strFeat1 As String = characteristic.Feat1
                Dim dLTol As Double = 0.0
                Dim dUTol As Double = 0.0
                ' When the option is on, the TP's UTol is split evenly: UTol "0.2" gives dLTol
                ' -0.1 and dUTol 0.1. When it is off, both stay 0, so the axis tolerances are
                ' reset to zero. A non-numeric UTol makes CDbl throw, which the calling menu
                ' handler catches.
                If reportTolForTpAxis Then
                    dLTol = -1 * CDbl(characteristic.UTol) / 2
                    dUTol = CDbl(characteristic.UTol) / 2
                End If
                ' Scans the whole collection again for each TP, so the cost grows with the square
                ' of the count of characteristics.
                For Each newcharacter As classCharacteristicData In characteristicsData
                    ' The negated Or means a row qualifies only if its DimensionID and Feat1 equal
                    ' the TP's and its Axis is X, Y or Z; an Axis of Nothing compares as empty and
                    ' is skipped.
                    If Not (newcharacter.DimensionID <> strDimensionId Or newcharacter.Feat1 <> strFeat1 Or
                        (newcharacter.Axis <> "X" And newcharacter.Axis <> "Y" And newcharacter.Axis <> "Z")) Then
                        ' Nominal and K2022 must be numeric, or CDbl/CInt throw and the remaining
                        ' rows are left unchanged.
                        Dim newNominal As Double = CDbl(newcharacter.Nominal)
                        newcharacter.LTol = fctFormatDoubleAsString(dLTol, CInt(newcharacter.K2022))
                        newcharacter.UTol = fctFormatDoubleAsString(dUTol, CInt(newcharacter.K2022))
                        ' Limits are nominal plus the offsets: nominal 10 with offsets -0.1/0.1
                        ' gives K2110 from 9.9 and K2111 from 10.1, while K2112/K2113 hold the
                        ' same offsets as LTol/UTol.
                        newcharacter.K2110 = fctFormatDoubleAsString(newNominal + dLTol, CInt(newcharacter.K2022))
                        newcharacter.K2111 = fctFormatDoubleAsString(newNominal + dUTol, CInt(newcharacter.K2022))
                        newcharacter.K2112 = fctFormatDoubleAsString(dLTol, CInt(newcharacter.K2022))
                        newcharacter.K2113 = fctFormatDoubleAsString(dUTol, CInt(newcharacter.K2022))
                        stPcdIds.Add(newcharacter.PcdId)
                    End If
                Next
            End If
        Next

        ' Grid rows are matched by the formatted text of their PcdId cell, then values are copied
        ' from the collection entry with that id.
        For Each dgvRow As DataGridViewRow In dgvCharacteristicsData.Rows
            Dim id As String = dgvRow.Cells("PcdId").FormattedValue.ToString
            If stPcdIds.Contains(id) Then
                With dgvRow
                    Dim cValue As classCharacteristicData = characteristicsData.SearchId(id)
                    .Cells("UTol").Value = cValue.UTol
                    .Cells("LTol").Value = cValue.LTol
                    ' The K2110 to K2113 columns may be absent from the grid, so each is written
                    ' only if present; UTol and LTol are written unconditionally.
                    If dgvCharacteristicsData.Columns.Contains("K2110") Then .Cells("K2110").Value = cValue.K2110
                    If dgvCharacteristicsData.Columns.Contains("K2111") Then .Cells("K2111").Value = cValue.K2111
                    If dgvCharacteristicsData.Columns.Contains("K2112") Then .Cells("K2112").Value = cValue.K2112
                    If dgvCharacteristicsData.Columns.Contains("K2113") Then .Cells("K2113").Value = cValue.K2113

                End With
            End If
        Next
    End Sub

    '-------------------------------------------------------
    'UpdateGroupSettingsForPolarAxisOfTruePosition
    '-------------------------------------------------------
    Private Sub UpdateGroupSettingsForPolarAxisOfTruePosition(ByVal characteristicsData As CollectionCharacteristicsData, ByVal groupPolarAxis As Boolean)
        ' With grouping on, every PA/PR characteristic sharing DimensionID and Feat1 with a TP
        ' characteristic gets that TP's K2030 as its K2031. This method changes only the
        ' collection, not the grid cells.
        If groupPolarAxis Then
            For Each characteristic As classCharacteristicData In characteristicsData
                If characteristic.Axis = "TP" Then
                    Dim strDimensionId As String = characteristic.DimensionID
                    Dim strFeat1 As String = characteristic.Feat1
                    Dim strGroupId As String = characteristic.K2030
                    ' This is True Position characteristic, if its polar axis characteristic (PA & PR axis) is contained by this TP characteristic, 
                    ' also should set their GroupId.
                    For Each polarCharacteristic As classCharacteristicData In characteristicsData
                        ' A row matches only when DimensionID and Feat1 equal the TP's and Axis is
                        ' PR or PA.
                        If Not (polarCharacteristic.DimensionID <> strDimensionId Or polarCharacteristic.Feat1 <> strFeat1 Or
                            polarCharacteristic.Axis Is Nothing Or (polarCharacteristic.Axis <> "PR" And polarCharacteristic.Axis <> "PA")) Then
                            polarCharacteristic.K2031 = strGroupId
                        End If
                    Next
                End If
            Next
        Else
            ' No group PR&PA of True Position with one group, should set polar axis characteristic's GroupId to null.
            For Each polarCharacteristic As classCharacteristicData In characteristicsData
                ' With grouping off, K2031 is cleared on every PA/PR characteristic, whether or
                ' not it belongs to a TP.
                If (polarCharacteristic.Axis = "PA" Or polarCharacteristic.Axis = "PR") AndAlso polarCharacteristic.K2031 IsNot Nothing Then
                    polarCharacteristic.K2031 = Nothing
                End If
            Next

        End If
    End Sub

    '-------------------------------------------------------
    'SetupInterfaceMenuItem_Click
    '-------------------------------------------------------
    Private Sub SetupInterfaceMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles menuSetupInterfaceOptions.Click
        Try
            gLogManager.Print("[UserAction] Click Interface Setup menu in Setup Menu.")
            ' The same Settings.XML is read below when no file is open and written back after an
            ' OK with changes.
            Dim InterfaceSettingFileName As String = System.IO.Path.Combine(FileManager.GetSystemVisibleDataPath(True), "Settings", "Settings.XML")

            'load interface settings from cache 
            If actionStatus = ActionStatusEnum.FileOpened Then
                frmInterfaceSetup.InterfaceSettings = myQdasData.InterfaceSettings
            Else
                frmInterfaceSetup.InterfaceSettings = classQdasInterfaceSettings.XmlDeserializeInterfaceSettings(InterfaceSettingFileName)
            End If

            If frmInterfaceSetup.ShowDialog(Me) = DialogResult.OK Then
                If frmInterfaceSetup.IsDirty = True Then
                    ' The dirty flag and characteristic updates apply only while a file is open or
                    ' being created; otherwise only the settings file is saved.
                    If actionStatus = ActionStatusEnum.FileOpened Or actionStatus = ActionStatusEnum.FileBeingCreated Then

                        SetFileDirty(True)

                        ' Each rewrite runs only when its own option changed, because running it
                        ' would overwrite tolerance or group values already present on those
                        ' characteristics.
                        If frmInterfaceSetup.IsGroupForPolarAxisForTruePositionOptionChanged Then
                            UpdateGroupSettingsForPolarAxisOfTruePosition(myQdasData.CharacteristicsData, frmInterfaceSetup.chkGroupPrPaForTruePosition.Checked)
                        End If

                        If frmInterfaceSetup.IsReportTolForTruePositionAxisOptionChanged Then
                            UpdateReportSettingsforTolOfAxisOfTruePosition(myQdasData.CharacteristicsData, frmInterfaceSetup.chkReportTolForAxesOfTruePosition.Checked)
                        End If

                    End If

                    ' Regardless of if file is open or closed, we should save the new interface settings.
                    frmInterfaceSetup.InterfaceSettings.XMLSerializeInterfaceSettings(InterfaceSettingFileName)
                End If

                ' Refilling and reselecting happen on every OK, even when nothing changed.
                FillUpConfigFilesComboBox()
                SetActiveKFieldSettingFile(FileManager.GetFileName(My.Settings.strLastQdasConfigFileName, False, ""))


            End If
        Catch ex As Exception
            gLogManager.Print("[Exception Error] Exception is thrown in SetupInterfaceMenuItem.Click event of frmMain, Error Message:" & ex.Message)
            MessageBox.Show(ex.Message, "SetupInterfaceMenuItem_Click", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    '-------------------------------------------------------
    'SetupStudyOptionsMenuItem_Click
    '-------------------------------------------------------
    Private Sub SetupStudyOptionsMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles menuSetupKeySettingsForStudies.Click
        Try
            gLogManager.Print("[UserAction] Click Ket Setting For Study menu in Setup Menu.")
            ' Unlike the predefined-values handler, there is no IsDirty check: every OK reloads
            ' the combo box and calls UpdateToKeySettingsForStudies.
            If frmStudySettings.ShowDialog(Me) = DialogResult.OK Then

                ' This will refill the config files combo box so it contains any predefined settings files 
                ' that MAY have been added to the list.
                FillUpConfigFilesComboBox()

                ' This will re-select the currently selected file in the combo box.
                SetActiveKFieldSettingFile(FileManager.GetFileName(My.Settings.strLastQdasConfigFileName, False, ""))

                UpdateToKeySettingsForStudies()

            End If
        Catch ex As Exception
            gLogManager.Print("[Exception Error] Exception is thrown in SetupStudyOptionsMenuItem.Click event of frmMain, Error Message:" & ex.Message)
            MessageBox.Show(ex.Message, "SetupStudyOptionsMenuItem_Click", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub

    '-------------------------------------------------------
    'convertCultureFolderNameToCulture
    '-------------------------------------------------------
    Private Function convertCultureFolderNameToCulture(ByVal cultureFolderName As String) As String
        ' Maps a help folder name to a culture, ignoring case; zh-HANS and zh-HANT map to
        ' themselves, and any unknown or null name yields en-US.
        If String.Compare(cultureFolderName, "en", True) = 0 Then
            Return "en-US"
        ElseIf String.Compare(cultureFolderName, "it", True) = 0 Then
            Return "it-IT"
        ElseIf String.Compare(cultureFolderName, "fr", True) = 0 Then
            Return "fr-FR"
        ElseIf String.Compare(cultureFolderName, "de", True) = 0 Then
            Return "de-DE"
        ElseIf String.Compare(cultureFolderName, "hu", True) = 0 Then
            Return "hu-HU"
        ElseIf String.Compare(cultureFolderName, "sv", True) = 0 Then
            Return "sv-SE"
        ElseIf String.Compare(cultureFolderName, "pl", True) = 0 Then
            Return "pl-PL"
        ElseIf String.Compare(cultureFolderName, "cs", True) = 0 Then
            Return "cs-CZ"
        ElseIf String.Compare(cultureFolderName, "tr", True) = 0 Then
            Return "tr-TR"
        ElseIf String.Compare(cultureFolderName, "es", True) = 0 Then
            Return "es-ES"
        ElseIf String.Compare(cultureFolderName, "pt", True) = 0 Then
            Return "pt-PT"
        ElseIf String.Compare(cultureFolderName, "ja", True) = 0 Then
            Return "ja-JP"
        ElseIf String.Compare(cultureFolderName, "zh-HANS", True) = 0 Then
            Return "zh-HANS"
        ElseIf String.Compare(cultureFolderName, "zh-HANT", True) = 0 Then
            Return "zh-HANT"
        ElseIf String.Compare(cultureFolderName, "ko", True) = 0 Then
            Return "ko-KR"
        ElseIf String.Compare(cultureFolderName, "ru", True) = 0 Then
            Return "ru-RU"
        ElseIf String.Compare(cultureFolderName, "nl", True) = 0 Then
            Return "nl-NL"
        Else
            ' return default culture now. 
            Return "en-US"
        End If
    End Function

    '-------------------------------------------------------
    'convertCultureToCultureFolderName
    '-------------------------------------------------------
    Private Function convertCultureToCultureFolderName(ByVal culture As String) As String
        ' Reverse of convertCultureFolderNameToCulture, but only exact culture names match:
        ' "de-AT" falls through to "en", not "de". Null and empty also give "en".
        If String.Compare(culture, "en-US", True) = 0 Or String.IsNullOrEmpty(culture) Then
            Return "en"
        ElseIf String.Compare(culture, "it-IT", True) = 0 Then
            Return "it"
        ElseIf String.Compare(culture, "fr-FR", True) = 0 Then
            Return "fr"
        ElseIf String.Compare(culture, "de-DE", True) = 0 Then
            Return "de"
        ElseIf String.Compare(culture, "hu-HU", True) = 0 Then
            Return "hu"
        ElseIf String.Compare(culture, "sv-SE", True) = 0 Then
            Return "sv"
        ElseIf String.Compare(culture, "pl-PL", True) = 0 Then
            Return "pl"
        ElseIf String.Compare(culture, "cs-CZ", True) = 0 Then
            Return "cs"
        ElseIf String.Compare(culture, "tr-TR", True) = 0 Then
            Return "tr"
        ElseIf String.Compare(culture, "es-ES", True) = 0 Then
            Return "es"
        ElseIf String.Compare(culture, "pt-PT", True) = 0 Then
            Return "pt"
        ElseIf String.Compare(culture, "ja-JP", True) = 0 Then
            Return "ja"
        ElseIf String.Compare(culture, "zh-HANS", True) = 0 Then
            Return "zh-HANS"
        ElseIf String.Compare(culture, "zh-HANT", True) = 0 Then
            Return "zh-HANT"
        ElseIf String.Compare(culture, "ko-KR", True) = 0 Then
            Return "ko"
        ElseIf String.Compare(culture, "ru-RU", True) = 0 Then
            Return "ru"
        ElseIf String.Compare(culture, "nl-NL", True) = 0 Then
            Return "nl"
        Else
            ' return default culture now. 
            Return "en"
        End If

    End Function

    '-------------------------------------------------------
    'GetHelpFileLocation
    '-------------------------------------------------------
    Private Function GetHelpFileLocation(ByVal culture As String) As String
        ' Resolves to a culture subfolder beside the executable: culture "fr-FR" gives the "fr"
        ' folder in the executable's directory.
        Return IO.Path.Combine(IO.Path.GetDirectoryName(Application.ExecutablePath), convertCultureToCultureFolderName(culture))
    End Function

    '-------------------------------------------------------
    'GetNeutralHelpFileLocation
    '-------------------------------------------------------
    Private Function GetNeutralHelpFileLocation() As String
        ' An empty culture maps to "en", so the neutral location is the "en" folder beside the
        ' executable.
        Return IO.Path.Combine(IO.Path.GetDirectoryName(Application.ExecutablePath), convertCultureToCultureFolderName(""))
    End Function

    '-------------------------------------------------------
    'GetHelpUrlString
    '-------------------------------------------------------
    ''' <summary>
    ''' GetHelpUrlString
    ''' </summary>
    Public Function GetHelpUrlString() As String
        ' The web help site is tried first; the local folders are used only when the connection
        ' check fails.
        Dim strUrl As String = DefaultWebHelpUrl
        ' Default help use web site. 
        If IsConnectionToUrlAvailable(strUrl, 1, 0) Then
            ' Builds base/version/folder/helpcenter path; with gsLanguage "de-DE" the folder part
            ' is "de".
            strUrl = strUrl & "/" & FileManager.VersionString & "/" & convertCultureToCultureFolderName(gsLanguage) & "/helpcenter/index.htm?rhcsh=1&rhnewwnd=0#t=mergedProjects/qdasconfigurator"
        Else
            ' If the culture's local help folder is missing, the neutral folder is used without
            ' checking it exists; IsHelpUrlAvailable checks that later.
            strUrl = GetHelpFileLocation(gsLanguage) + "/helpcenter/mergedProjects/qdasconfigurator"
            If Not Directory.Exists(strUrl) Then
                strUrl = GetNeutralHelpFileLocation() + "/helpcenter/mergedProjects/qdasconfigurator"
            End If

            ' Backslashes become forward slashes before the LocalHelpUrlStart prefix is added;
            ' IsHelpUrlAvailable strips exactly that prefix's length to get the directory back.
            strUrl = strUrl.Replace("\", "/")
            strUrl = LocalHelpUrlStart + strUrl
        End If
        ' The trailing slash lets callers append a topic file name directly.
        strUrl &= "/"
        Return strUrl
    End Function

    '-------------------------------------------------------
    'IsHelpUrlAvailable
    '-------------------------------------------------------
    ''' <summary>
    ''' IsHelpUrlAvailable
    ''' </summary>
    Private Function IsHelpUrlAvailable(ByVal url As String) As Boolean

        Dim retVal As Boolean = False
        ' Returns False for null or empty input without checking anything.
        If String.IsNullOrEmpty(url) Then
            retVal = False

        ElseIf url.StartsWith(DefaultWebHelpUrl) Then
            retVal = IsConnectionToUrlAvailable(url, 1, 0)

        Else
            ' Any other URL is treated as local: LocalHelpUrlStart is cut off and the remaining
            ' path, with forward slashes, is checked as a directory.
            retVal = Directory.Exists(url.Substring(LocalHelpUrlStart.Length))

        End If

        Return retVal

    End Function

    '-------------------------------------------------------
    'HelpContentMenuItem_Click
    '-------------------------------------------------------
    Private Sub HelpContentMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles HelpToolButton.Click, menuHelpContent.Click
        Try
            gLogManager.Print("[UserAction] Click menu Help|Contents and Index menu.")
            Dim baseUrlAddress As String = GetHelpUrlString()
            ' When the help location is missing, the user is told and HelpNamespace is left
            ' unchanged.
            If Not IsHelpUrlAvailable(baseUrlAddress) Then
                MessageBox.Show(gRM.GetString("FailedToLaunchHelp"), gRM.GetString("sQdasConfigurator"), MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Exit Sub
            End If

            ' The introduction topic is appended to the base address ending in a slash, then
            ' opened through the form's HelpProvider namespace.
            Me.HelpProviderMain.HelpNamespace = baseUrlAddress & "Q-DAS_Configurator__Introduction.htm"
            Help.ShowHelp(Me, Me.HelpProviderMain.HelpNamespace, HelpNavigator.Topic, Nothing)
        Catch ex As Exception
            gLogManager.Print("[Exception Error] Exception is thrown in HelpContentMenuItem.Click event of frmMain, Error Message:" & ex.Message)
            MessageBox.Show(ex.Message, "HelpContentMenuItem_Click", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    '-------------------------------------------------------
    ' UpdateToKeySettingsForStudies
    '-------------------------------------------------------
    Private Sub UpdateToKeySettingsForStudies()

        ' Only an open file needs the save/close/reopen cycle; answering No leaves the file open
        ' and skips ChangeKFieldSettingFile.
        If actionStatus = ActionStatusEnum.FileOpened Then
            If MessageBox.Show(gRM.GetString("sSaveChangesForKeySettings"), gRM.GetString("sQdasConfigurator"), MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
                ' The file is saved before closing so edits survive the reopen under the new
                ' settings.
                SaveFile()

                ' The name is taken before CloseFile so the same file can be reopened after
                ' ChangeKFieldSettingFile.
                Dim sFileName As String = gQdasDataFileName
                If CloseFile() Then
                    DisableControls()
                    UpdateStatusMessage(gRM.GetString("sFileClosed"))
                End If
                ' The settings change sits between close and reopen, so the file loads under the
                ' new key-field settings.
                ChangeKFieldSettingFile()
                OpenQdasDataFile(sFileName)
            End If
        Else
            ChangeKFieldSettingFile()

        End If
    End Sub


    ''' <summary>
    ''' Same save, close, change settings and reopen sequence as UpdateToKeySettingsForStudies, with
    ''' a prompt for predefined values.
    ''' </summary>
    Private Sub UpdateToPredefinedValueFile()

        If actionStatus = ActionStatusEnum.FileOpened Then
            If MessageBox.Show(gRM.GetString("sSaveChangesForPredefinedValue"), gRM.GetString("sQdasConfigurator"), MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
                SaveFile()

                Dim sFileName As String = gQdasDataFileName
                If CloseFile() Then
                    DisableControls()
                    UpdateStatusMessage(gRM.GetString("sFileClosed"))
                End If
                ChangeKFieldSettingFile()
                OpenQdasDataFile(sFileName)
            End If
        Else
            ChangeKFieldSettingFile()

        End If

    End Sub

    '-------------------------------------------------------
    ' UpdateToNewConfigFile
    '-------------------------------------------------------
    Private Sub UpdateToNewConfigFile()

        ' For an open file the user is asked only when name or content changed; with no file open
        ' the new settings apply at once.
        If actionStatus = ActionStatusEnum.FileOpened Then
            'the file is open and there is current work to commit the settings dirty.
            If (myNewConfigFileName <> myOldConfigFileName Or myNewConfigFileContent <> myOldConfigFileContent) Then
                'only asked when there is change
                If MessageBox.Show(gRM.GetString("sSaveChangesForQdasDataFile"), gRM.GetString("sQdasConfigurator"), MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
                    'get the KeyconfigFile
                    Dim kcf As classKeyConfigFile = gListOfKeyConfigFiles.Search(myNewConfigFileName)
                    ' The chosen name is saved to My.Settings and gMyKeyList is reloaded from the
                    ' Settings folder before SaveFile runs.
                    My.Settings.strLastQdasConfigFileName = kcf.KeyConfigFileName
                    'load the new configuration
                    gMyKeyList = CollectionKeyFields.XmlDeserializeKeyFields(System.IO.Path.Combine(FileManager.GetSystemVisibleDataPath(True), "Settings", My.Settings.strLastQdasConfigFileName))

                    ' After saving, the file is closed, the settings are switched and the same
                    ' file is reopened, as in UpdateToKeySettingsForStudies.
                    SaveFile()

                    Dim sFileName As String = gQdasDataFileName
                    If CloseFile() Then
                        DisableControls()
                        UpdateStatusMessage(gRM.GetString("sFileClosed"))
                    End If
                    ChangeKFieldSettingFile()
                    OpenQdasDataFile(sFileName)
                Else
                    'revert the change
                    KFieldSettingsToolComboBox.Text = myOldConfigFileName
                End If

            End If

        Else
            'the file is closed
            ChangeKFieldSettingFile()
        End If

        ' All four tracking fields are cleared after every call, so the next DropDown starts a
        ' fresh comparison.
        myOldConfigFileName = String.Empty
        myNewConfigFileName = String.Empty
        myOldConfigFileContent = String.Empty
        myNewConfigFileContent = String.Empty
    End Sub

    '-------------------------------------------------------
    'KFieldSettingsToolComboBox_DropDown
    '-------------------------------------------------------
    Private Sub KFieldSettingsToolComboBox_DropDown(ByVal sender As Object, ByVal e As System.EventArgs) Handles KFieldSettingsToolComboBox.DropDown
        ' Stores the selection before the list opens; DropDownClosed compares it with the one
        ' picked.
        myOldConfigFileName = KFieldSettingsToolComboBox.Text
    End Sub

    '-------------------------------------------------------
    'KFieldSettingsToolComboBox_DropDownClosed
    '-------------------------------------------------------
    Private Sub KFieldSettingsToolComboBox_DropDownClosed(ByVal sender As Object, ByVal e As System.EventArgs) Handles KFieldSettingsToolComboBox.DropDownClosed
        Try
            myNewConfigFileName = KFieldSettingsToolComboBox.Text
            ' Comparison ignores case, so choosing the same file again, even in different case,
            ' does not trigger a reload.
            If String.Compare(myOldConfigFileName, myNewConfigFileName, True) = 0 Then
                myNewConfigFileName = CStr(myOldConfigFileName = String.Empty)
            Else
                ' A different file starts the prompt, save and reload in UpdateToNewConfigFile,
                ' whose exceptions are caught here.
                UpdateToNewConfigFile()
            End If
        Catch ex As Exception
            gLogManager.Print("[Exception Error] Exception is thrown in KFieldSettingsToolComboBox.DropDownClosed event of frmMain, Error Message:" & ex.Message)
            MessageBox.Show(ex.Message, "KFieldSettingsToolComboBox_DropDownClosed", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    '-------------------------------------------------------
    ' SetupContextMenus
    '-------------------------------------------------------
    Public Sub SetupContextMenus()

        ' Every column shares one context menu strip; ContextMenuCellValue_Opening enables or
        ' hides its items for each column.
        For Each c As DataGridViewColumn In dgvCharacteristicsData.Columns


            'assign context menu strip to all columns
            'we will use it for editing values in cells using commands "for all.."
            'for Read only colums - for all cells(row, value etc...) everything should be disabled.
            c.ContextMenuStrip = ContextMenuCellValue
        Next
    End Sub

    '-------------------------------------------------------
    'dgvCharacteristicsData_CellMouseEnter
    '-------------------------------------------------------
    Private Sub dgvCharacteristicsData_CellMouseEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvCharacteristicsData.CellMouseEnter
        ' Remembers the last cell the mouse entered; ContextMenuCellValue_Opening reads its
        ' ColumnIndex to decide which items apply.
        myMouseLocation = e
    End Sub

    '-------------------------------------------------------
    'ContextMenuCellValue_Opening
    '-------------------------------------------------------
    Private Sub ContextMenuCellValue_Opening(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles ContextMenuCellValue.Opening

        Try
            'e.cancel means cancel the context menu
            If dgvCharacteristicsData.Columns(myMouseLocation.ColumnIndex).ReadOnly Then
                ' Cancelling keeps the menu from opening at all for read-only columns.
                e.Cancel = True
            Else
                '                   To apply rule to K2001 and K2002 for all characteristics. 
                '                   Rule: If SIZE exists, thread=NT<len(Pitch)+1
                '                       , if DISTANCE or a tolerance axis of LOCATION exists, thread=NT<len(Pitch) 
                '                       , else, thread =NT (normal)

                If dgvCharacteristicsData.Columns(myMouseLocation.ColumnIndex).Name = "K2001" Or
                    dgvCharacteristicsData.Columns(myMouseLocation.ColumnIndex).Name = "K2002" Then
                    ' K2001 and K2002 enable all three "for all" items, the same as ordinary
                    ' columns.
                    menuForAll.Enabled = True
                    menuForAllEmpty.Enabled = True
                    menuForAllMarked.Enabled = True

                ElseIf dgvCharacteristicsData.Columns(myMouseLocation.ColumnIndex).Name = "FileNumber" Then
                    menuForAll.Enabled = True
                    ' FileNumber allows "for all" and "for all marked" but not "for all empty".
                    menuForAllEmpty.Enabled = False
                    menuForAllMarked.Enabled = True
                ElseIf dgvCharacteristicsData.Columns(myMouseLocation.ColumnIndex).Name = "OrderInFile" Then
                    ' OrderInFile still opens the menu, with all three "for all" items disabled.
                    menuForAll.Enabled = False
                    menuForAllEmpty.Enabled = False
                    menuForAllMarked.Enabled = False
                Else
                    'we want to make visible menus for all cells the same way like in excel.
                    menuForAll.Enabled = True
                    menuForAllEmpty.Enabled = True
                    menuForAllMarked.Enabled = True
                End If


                If dgvCharacteristicsData.Columns(myMouseLocation.ColumnIndex).Name = "K2001" Then
                    ' The duplicate check is offered only on the K2001 column.
                    menuCheckDuplicationedItems.Visible = True
                Else
                    menuCheckDuplicationedItems.Visible = False
                End If

                'apply rule is to set Rule Option in K2001 and K2002.
                'the condition is same as 2 default keysettings
                If dgvCharacteristicsData.Columns(myMouseLocation.ColumnIndex).Name = "K2001" Or
                    dgvCharacteristicsData.Columns(myMouseLocation.ColumnIndex).Name = "K2002" Then
                    ' The separator and the K2001 rule item appear together, only on K2001 and
                    ' K2002 columns.
                    menuSepCreateValue.Visible = True
                    menuApplyK2001Rule.Visible = True
                Else
                    menuSepCreateValue.Visible = False
                    menuApplyK2001Rule.Visible = False
                End If

            End If


        Catch ex As Exception
            ' Errors, such as a column index not found in the grid, are logged and shown instead
            ' of propagating.
            gLogManager.Print("[Exception Error] Exception is thrown in ContextMenuCellValue.Opening event of frmMain, Error Message:" & ex.Message)
            MessageBox.Show(ex.Message, "ContextMenuCellValue_Opening", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub

#End Region


End Class
