Option Strict On
Option Explicit On

Namespace My.Resources

    '''<summary>
    '''  A strongly-typed resource class, for looking up localized strings, etc.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "17.0.0.0"), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Friend Class strings

        Private Shared resourceMan As Global.System.Resources.ResourceManager

        Private Shared resourceCulture As Global.System.Globalization.CultureInfo

        Friend Sub New()
            MyBase.New()
        End Sub

        '''<summary>
        '''  Returns the cached ResourceManager instance used by this class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
        Friend Shared ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("QdasConfigurator.strings", GetType(strings).Assembly)
                    resourceMan = temp
                End If
                Return resourceMan
            End Get
        End Property

        '''<summary>
        '''  Overrides the current thread's CurrentUICulture property for all
        '''  resource lookups using this strongly typed resource class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
        Friend Shared Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set(value As Global.System.Globalization.CultureInfo)
                resourceCulture = value
            End Set
        End Property

        Friend Shared ReadOnly Property Administrator() As String
            Get
                Return ResourceManager.GetString("Administrator", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property AdminPrivilegesRequired() As String
            Get
                Return ResourceManager.GetString("AdminPrivilegesRequired", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CatalogFile() As String
            Get
                Return ResourceManager.GetString("CatalogFile", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CatalogFileEmpty() As String
            Get
                Return ResourceManager.GetString("CatalogFileEmpty", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CatalogFileNotExist() As String
            Get
                Return ResourceManager.GetString("CatalogFileNotExist", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CatalogForKeys() As String
            Get
                Return ResourceManager.GetString("CatalogForKeys", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property FailedToLaunchHelp() As String
            Get
                Return ResourceManager.GetString("FailedToLaunchHelp", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property FileChangedExternally() As String
            Get
                Return ResourceManager.GetString("FileChangedExternally", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property FileChangedExternallyWithUnSavedChangesLocally() As String
            Get
                Return ResourceManager.GetString("FileChangedExternallyWithUnSavedChangesLocally", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property K4000() As String
            Get
                Return ResourceManager.GetString("K4000", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property K4010() As String
            Get
                Return ResourceManager.GetString("K4010", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property K4020() As String
            Get
                Return ResourceManager.GetString("K4020", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property K4030() As String
            Get
                Return ResourceManager.GetString("K4030", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property K4040() As String
            Get
                Return ResourceManager.GetString("K4040", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property K4050() As String
            Get
                Return ResourceManager.GetString("K4050", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property K4060() As String
            Get
                Return ResourceManager.GetString("K4060", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property K4070() As String
            Get
                Return ResourceManager.GetString("K4070", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property K4080() As String
            Get
                Return ResourceManager.GetString("K4080", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property K4090() As String
            Get
                Return ResourceManager.GetString("K4090", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property K4100() As String
            Get
                Return ResourceManager.GetString("K4100", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property K4120() As String
            Get
                Return ResourceManager.GetString("K4120", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property K4220() As String
            Get
                Return ResourceManager.GetString("K4220", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property K4240() As String
            Get
                Return ResourceManager.GetString("K4240", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property K4250() As String
            Get
                Return ResourceManager.GetString("K4250", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ParsingDfqFileInProgress() As String
            Get
                Return ResourceManager.GetString("ParsingDfqFileInProgress", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property QdasCatalogFileNotExist() As String
            Get
                Return ResourceManager.GetString("QdasCatalogFileNotExist", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property QdasConfigurationFileNotExist() As String
            Get
                Return ResourceManager.GetString("QdasConfigurationFileNotExist", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property sAbortOfPartProgram() As String
            Get
                Return ResourceManager.GetString("sAbortOfPartProgram", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property sAddedItem() As String
            Get
                Return ResourceManager.GetString("sAddedItem", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property sAddingCharData() As String
            Get
                Return ResourceManager.GetString("sAddingCharData", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property sAllFiles() As String
            Get
                Return ResourceManager.GetString("sAllFiles", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property sApplicationName() As String
            Get
                Return ResourceManager.GetString("sApplicationName", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property sApplyingDefaultRuleForK2001() As String
            Get
                Return ResourceManager.GetString("sApplyingDefaultRuleForK2001", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property sApplyingDefaultRuleForK2002() As String
            Get
                Return ResourceManager.GetString("sApplyingDefaultRuleForK2002", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property sApplyingGMRuleForK2001() As String
            Get
                Return ResourceManager.GetString("sApplyingGMRuleForK2001", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property sApplyingGMRuleForK2002() As String
            Get
                Return ResourceManager.GetString("sApplyingGMRuleForK2002", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property sCatalogFileName() As String
            Get
                Return ResourceManager.GetString("sCatalogFileName", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property sChangeLanguage() As String
            Get
                Return ResourceManager.GetString("sChangeLanguage", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property sCheckDuplicatesForK2001() As String
            Get
                Return ResourceManager.GetString("sCheckDuplicatesForK2001", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property sCheckingModifiedDimension() As String
            Get
                Return ResourceManager.GetString("sCheckingModifiedDimension", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property sCheckingNewDimension() As String
            Get
                Return ResourceManager.GetString("sCheckingNewDimension", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property sCheckingRemovedDimension() As String
            Get
                Return ResourceManager.GetString("sCheckingRemovedDimension", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property sCheckingUpdate() As String
            Get
                Return ResourceManager.GetString("sCheckingUpdate", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property sCheckUpdateIsComplete() As String
            Get
                Return ResourceManager.GetString("sCheckUpdateIsComplete", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property sClearError() As String
            Get
                Return ResourceManager.GetString("sClearError", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property sCmdCounter() As String
            Get
                Return ResourceManager.GetString("sCmdCounter", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property sColCatalog() As String
            Get
                Return ResourceManager.GetString("sColCatalog", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property sColCustomFieldName() As String
            Get
                Return ResourceManager.GetString("sColCustomFieldName", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property sColFieldName() As String
            Get
                Return ResourceManager.GetString("sColFieldName", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property sColFieldType() As String
            Get
                Return ResourceManager.GetString("sColFieldType", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property sColKey() As String
            Get
                Return ResourceManager.GetString("sColKey", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property sCollectAddedCharacteristicData() As String
            Get
                Return ResourceManager.GetString("sCollectAddedCharacteristicData", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property sCollectModifiedCharacteristicData() As String
            Get
                Return ResourceManager.GetString("sCollectModifiedCharacteristicData", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property sCollectRemovedCharacteristicData() As String
            Get
                Return ResourceManager.GetString("sCollectRemovedCharacteristicData", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property sColMandatory() As String
            Get
                Return ResourceManager.GetString("sColMandatory", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property sColMaxLength() As String
            Get
                Return ResourceManager.GetString("sColMaxLength", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property sColPredefinedValue() As String
            Get
                Return ResourceManager.GetString("sColPredefinedValue", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property sColStatus() As String
            Get
                Return ResourceManager.GetString("sColStatus", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property sColWhereFrom() As String
            Get
                Return ResourceManager.GetString("sColWhereFrom", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property sCommandID() As String
            Get
                Return ResourceManager.GetString("sCommandID", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property sContextMenu_ForAll() As String
            Get
                Return ResourceManager.GetString("sContextMenu_ForAll", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property sContextMenu_ForAllEmpty() As String
            Get
                Return ResourceManager.GetString("sContextMenu_ForAllEmpty", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property sContextMenu_ForAllMarked() As String
            Get
                Return ResourceManager.GetString("sContextMenu_ForAllMarked", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property sCopyTo() As String
            Get
                Return ResourceManager.GetString("sCopyTo", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property sCreatingNewKFieldSettings() As String
            Get
                Return ResourceManager.GetString("sCreatingNewKFieldSettings", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property sCreatingNewQdasData() As String
            Get
                Return ResourceManager.GetString("sCreatingNewQdasData", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property sCurrentDimNotFollowGMNamingRule() As String
            Get
                Return ResourceManager.GetString("sCurrentDimNotFollowGMNamingRule", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property sDeleteCharData() As String
            Get
                Return ResourceManager.GetString("sDeleteCharData", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property sDFQFile() As String
            Get
                Return ResourceManager.GetString("sDFQFile", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property sError() As String
            Get
                Return ResourceManager.GetString("sError", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property sErrorMessage() As String
            Get
                Return ResourceManager.GetString("sErrorMessage", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property SetCatalogFileAsDefault() As String
            Get
                Return ResourceManager.GetString("SetCatalogFileAsDefault", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property sFailedToCheckUpdate() As String
            Get
                Return ResourceManager.GetString("sFailedToCheckUpdate", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property sFailedToConnectPcdmis() As String
            Get
                Return ResourceManager.GetString("sFailedToConnectPcdmis", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property sFailedToCreateNewQdasCfgFile() As String
            Get
                Return ResourceManager.GetString("sFailedToCreateNewQdasCfgFile", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property sFailedToLoadQdasDataFile() As String
            Get
                Return ResourceManager.GetString("sFailedToLoadQdasDataFile", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property sFailedToOpenFile() As String
            Get
                Return ResourceManager.GetString("sFailedToOpenFile", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property sFailedToSaveFile() As String
            Get
                Return ResourceManager.GetString("sFailedToSaveFile", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property sFailedToSaveQdasCfgFile() As String
            Get
                Return ResourceManager.GetString("sFailedToSaveQdasCfgFile", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property sFailedToUpdateQdasData() As String
            Get
                Return ResourceManager.GetString("sFailedToUpdateQdasData", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property sFailToGetPartProgram() As String
            Get
                Return ResourceManager.GetString("sFailToGetPartProgram", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property sFailToOpenPP() As String
            Get
                Return ResourceManager.GetString("sFailToOpenPP", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property sFailToStartPcdmis() As String
            Get
                Return ResourceManager.GetString("sFailToStartPcdmis", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property sFileClosed() As String
            Get
                Return ResourceManager.GetString("sFileClosed", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property sFileDirty() As String
            Get
                Return ResourceManager.GetString("sFileDirty", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property sFileNumber() As String
            Get
                Return ResourceManager.GetString("sFileNumber", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property sFileOpened() As String
            Get
                Return ResourceManager.GetString("sFileOpened", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property sFileSavedSuccessfully() As String
            Get
                Return ResourceManager.GetString("sFileSavedSuccessfully", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property sFillCharDataIntoDataGridView() As String
            Get
                Return ResourceManager.GetString("sFillCharDataIntoDataGridView", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property sFindReachStartPoint() As String
            Get
                Return ResourceManager.GetString("sFindReachStartPoint", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property sHighlightDuplicatesForK2001() As String
            Get
                Return ResourceManager.GetString("sHighlightDuplicatesForK2001", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property sHowManyItemsAreReplaced() As String
            Get
                Return ResourceManager.GetString("sHowManyItemsAreReplaced", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property sImprovementOfQdasFile() As String
            Get
                Return ResourceManager.GetString("sImprovementOfQdasFile", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property sInches() As String
            Get
                Return ResourceManager.GetString("sInches", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property sInitializingData() As String
            Get
                Return ResourceManager.GetString("sInitializingData", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property sInvalidData() As String
            Get
                Return ResourceManager.GetString("sInvalidData", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property sK2001IsDuplicated() As String
            Get
                Return ResourceManager.GetString("sK2001IsDuplicated", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property sK2001MustBeUnique() As String
            Get
                Return ResourceManager.GetString("sK2001MustBeUnique", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property sK2001NotUnique() As String
            Get
                Return ResourceManager.GetString("sK2001NotUnique", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property sKey() As String
            Get
                Return ResourceManager.GetString("sKey", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property sKFieldCfgFile() As String
            Get
                Return ResourceManager.GetString("sKFieldCfgFile", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property sKFieldSettingsIsSaved() As String
            Get
                Return ResourceManager.GetString("sKFieldSettingsIsSaved", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property sLoadingKFieldSettings() As String
            Get
                Return ResourceManager.GetString("sLoadingKFieldSettings", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property sLoadingQdasDataFile() As String
            Get
                Return ResourceManager.GetString("sLoadingQdasDataFile", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property sLoadXMLCfgFile() As String
            Get
                Return ResourceManager.GetString("sLoadXMLCfgFile", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property sLowerTolerance() As String
            Get
                Return ResourceManager.GetString("sLowerTolerance", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property sMandatoryField() As String
            Get
                Return ResourceManager.GetString("sMandatoryField", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property sMM() As String
            Get
                Return ResourceManager.GetString("sMM", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property sModifiedItem() As String
            Get
                Return ResourceManager.GetString("sModifiedItem", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property sModifyingCharData() As String
            Get
                Return ResourceManager.GetString("sModifyingCharData", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property sModPcdFctMsg1() As String
            Get
                Return ResourceManager.GetString("sModPcdFctMsg1", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property sModPcdFctMsg2() As String
            Get
                Return ResourceManager.GetString("sModPcdFctMsg2", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property sModPcdFctMsg3() As String
            Get
                Return ResourceManager.GetString("sModPcdFctMsg3", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property sModPcdFctMsg4() As String
            Get
                Return ResourceManager.GetString("sModPcdFctMsg4", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property sNewFile() As String
            Get
                Return ResourceManager.GetString("sNewFile", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property sNewFileCreated() As String
            Get
                Return ResourceManager.GetString("sNewFileCreated", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property sNoDuplicatesFound() As String
            Get
                Return ResourceManager.GetString("sNoDuplicatesFound", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property sNominal() As String
            Get
                Return ResourceManager.GetString("sNominal", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property sNoRoutineOpened() As String
            Get
                Return ResourceManager.GetString("sNoRoutineOpened", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property sNotMatchWithQdasDataFile() As String
            Get
                Return ResourceManager.GetString("sNotMatchWithQdasDataFile", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property sNotToBeEmpty() As String
            Get
                Return ResourceManager.GetString("sNotToBeEmpty", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property sOperatorMessage1() As String
            Get
                Return ResourceManager.GetString("sOperatorMessage1", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property sOperatorMessage2() As String
            Get
                Return ResourceManager.GetString("sOperatorMessage2", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property sOperatorMessage3() As String
            Get
                Return ResourceManager.GetString("sOperatorMessage3", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property sOrderInFile() As String
            Get
                Return ResourceManager.GetString("sOrderInFile", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property sOutOfMaxLimitation() As String
            Get
                Return ResourceManager.GetString("sOutOfMaxLimitation", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property sPartName() As String
            Get
                Return ResourceManager.GetString("sPartName", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property sPartProgramNotExist() As String
            Get
                Return ResourceManager.GetString("sPartProgramNotExist", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property sPcdHeaderData() As String
            Get
                Return ResourceManager.GetString("sPcdHeaderData", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property sPcdId() As String
            Get
                Return ResourceManager.GetString("sPcdId", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property sPcdmisOpenError() As String
            Get
                Return ResourceManager.GetString("sPcdmisOpenError", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property sPcdmisPP() As String
            Get
                Return ResourceManager.GetString("sPcdmisPP", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property sPcdmisVersionNotFound() As String
            Get
                Return ResourceManager.GetString("sPcdmisVersionNotFound", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property sPcdTraceField() As String
            Get
                Return ResourceManager.GetString("sPcdTraceField", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property sPredefinedValNotRemoved() As String
            Get
                Return ResourceManager.GetString("sPredefinedValNotRemoved", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property sProductionName() As String
            Get
                Return ResourceManager.GetString("sProductionName", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property sQdasCatalogFile() As String
            Get
                Return ResourceManager.GetString("sQdasCatalogFile", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property sQdasCatalogFiles() As String
            Get
                Return ResourceManager.GetString("sQdasCatalogFiles", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property sQdasConfigFile() As String
            Get
                Return ResourceManager.GetString("sQdasConfigFile", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property sQdasConfiguration() As String
            Get
                Return ResourceManager.GetString("sQdasConfiguration", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property sQdasConfigurator() As String
            Get
                Return ResourceManager.GetString("sQdasConfigurator", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property sQdasDataFile() As String
            Get
                Return ResourceManager.GetString("sQdasDataFile", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property sQdasDataFileAlreadyExists() As String
            Get
                Return ResourceManager.GetString("sQdasDataFileAlreadyExists", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property sQdasDataFileDidNotExist() As String
            Get
                Return ResourceManager.GetString("sQdasDataFileDidNotExist", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property sQdasDataUpdated() As String
            Get
                Return ResourceManager.GetString("sQdasDataUpdated", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property sQdasKeyConfigFile() As String
            Get
                Return ResourceManager.GetString("sQdasKeyConfigFile", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property sReadDimensionData() As String
            Get
                Return ResourceManager.GetString("sReadDimensionData", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property sReadPartData() As String
            Get
                Return ResourceManager.GetString("sReadPartData", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property sReady() As String
            Get
                Return ResourceManager.GetString("sReady", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property sRemove() As String
            Get
                Return ResourceManager.GetString("sRemove", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property sRemovedItem() As String
            Get
                Return ResourceManager.GetString("sRemovedItem", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property sRemoveReferenceFromRecentList() As String
            Get
                Return ResourceManager.GetString("sRemoveReferenceFromRecentList", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property sRemovingCharData() As String
            Get
                Return ResourceManager.GetString("sRemovingCharData", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property sRequirement() As String
            Get
                Return ResourceManager.GetString("sRequirement", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property sResortingCmdCounterOfCharData() As String
            Get
                Return ResourceManager.GetString("sResortingCmdCounterOfCharData", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property sResortingOrderInFileOfCharData() As String
            Get
                Return ResourceManager.GetString("sResortingOrderInFileOfCharData", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property sRestartUserInterfaceNow() As String
            Get
                Return ResourceManager.GetString("sRestartUserInterfaceNow", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property sRevisionNumber() As String
            Get
                Return ResourceManager.GetString("sRevisionNumber", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property sSave() As String
            Get
                Return ResourceManager.GetString("sSave", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property sSaveChangesForCatalogFile() As String
            Get
                Return ResourceManager.GetString("sSaveChangesForCatalogFile", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property sSaveChangesForKeySettings() As String
            Get
                Return ResourceManager.GetString("sSaveChangesForKeySettings", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property sSaveChangesForPredefinedValue() As String
            Get
                Return ResourceManager.GetString("sSaveChangesForPredefinedValue", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property sSaveChangesForQdasDataFile() As String
            Get
                Return ResourceManager.GetString("sSaveChangesForQdasDataFile", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property sSaveCurrentChanges() As String
            Get
                Return ResourceManager.GetString("sSaveCurrentChanges", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property sSaveQdasDataFile() As String
            Get
                Return ResourceManager.GetString("sSaveQdasDataFile", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property sSaving() As String
            Get
                Return ResourceManager.GetString("sSaving", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property sSavingKFieldSettings() As String
            Get
                Return ResourceManager.GetString("sSavingKFieldSettings", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property sSelectPcdmisPP() As String
            Get
                Return ResourceManager.GetString("sSelectPcdmisPP", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property sSerialNumber() As String
            Get
                Return ResourceManager.GetString("sSerialNumber", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property sSettingupDatagrid() As String
            Get
                Return ResourceManager.GetString("sSettingupDatagrid", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property sSettingValueForAll() As String
            Get
                Return ResourceManager.GetString("sSettingValueForAll", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property sSettingValueForAllEmpty() As String
            Get
                Return ResourceManager.GetString("sSettingValueForAllEmpty", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property sSettingValueForAllMarked() As String
            Get
                Return ResourceManager.GetString("sSettingValueForAllMarked", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property sStartingPcdmis() As String
            Get
                Return ResourceManager.GetString("sStartingPcdmis", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property sStatisticFile() As String
            Get
                Return ResourceManager.GetString("sStatisticFile", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property sStatusMsg1() As String
            Get
                Return ResourceManager.GetString("sStatusMsg1", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property sStatusMsg2() As String
            Get
                Return ResourceManager.GetString("sStatusMsg2", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property sSwitchToCurrentKFieldFile() As String
            Get
                Return ResourceManager.GetString("sSwitchToCurrentKFieldFile", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property StatOnCommandMissing() As String
            Get
                Return ResourceManager.GetString("StatOnCommandMissing", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property sType() As String
            Get
                Return ResourceManager.GetString("sType", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property sUID() As String
            Get
                Return ResourceManager.GetString("sUID", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property sUnableToActivatePcdmis() As String
            Get
                Return ResourceManager.GetString("sUnableToActivatePcdmis", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property sUpdate() As String
            Get
                Return ResourceManager.GetString("sUpdate", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property sUpdateIsComplete() As String
            Get
                Return ResourceManager.GetString("sUpdateIsComplete", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property sUpdateQdasData() As String
            Get
                Return ResourceManager.GetString("sUpdateQdasData", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property sUpdating() As String
            Get
                Return ResourceManager.GetString("sUpdating", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property sUpperTolerance() As String
            Get
                Return ResourceManager.GetString("sUpperTolerance", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property sValue() As String
            Get
                Return ResourceManager.GetString("sValue", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property sVerifyCellValue() As String
            Get
                Return ResourceManager.GetString("sVerifyCellValue", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property sVerifyingPassword() As String
            Get
                Return ResourceManager.GetString("sVerifyingPassword", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property sXMLFileNotExist() As String
            Get
                Return ResourceManager.GetString("sXMLFileNotExist", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property UpdateCharacteristicDataInProgress() As String
            Get
                Return ResourceManager.GetString("UpdateCharacteristicDataInProgress", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property UpdatePartDataInProgress() As String
            Get
                Return ResourceManager.GetString("UpdatePartDataInProgress", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property UpdateQdasDataWithDefaultInterfaceSettings() As String
            Get
                Return ResourceManager.GetString("UpdateQdasDataWithDefaultInterfaceSettings", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property UpdateQdasDataWithNewKFieldSettings() As String
            Get
                Return ResourceManager.GetString("UpdateQdasDataWithNewKFieldSettings", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property WarningCatalogNotExist() As String
            Get
                Return ResourceManager.GetString("WarningCatalogNotExist", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property WarningCfgFileOutOfDate() As String
            Get
                Return ResourceManager.GetString("WarningCfgFileOutOfDate", resourceCulture)
            End Get
        End Property
    End Class
End Namespace
