' The states and modes the forms of this program switch on; no file of the program declared them.

''' <summary>What frmMain and frmKFieldSetup are doing with the Q-DAS data file.</summary>
Public Enum ActionStatusEnum
    IdleWithoutFileOpened
    FileBeingCreated
    FileBeingOpened
    FileOpened
End Enum

''' <summary>Where the characteristics of the open data file came from.</summary>
Public Enum DataSourceTypeEnum
    Unknown
    PcdmisRoutine
    StatXmlFile
End Enum

''' <summary>Whether FormFindReplace opens on its find or its replace page.</summary>
Public Enum FindReplaceModeEnum
    FindMode
    ReplaceMode
End Enum

''' <summary>Which grid FormFindReplace searches: the Q-DAS data grids of frmMain or the K-field grid of frmKFieldSetup.</summary>
Public Enum FindDateGirdViewTypeEnum
    QDASData
    KFieldData
End Enum

''' <summary>The kind of change a characteristic shows in the update list.</summary>
Public Enum UpdateTypeEnum
    Added
    Modified
    Removed
End Enum

''' <summary>Which changes the update list shows.</summary>
Public Enum DisplayTypeEnum
    All
    Added
    Modified
    Removed
End Enum
