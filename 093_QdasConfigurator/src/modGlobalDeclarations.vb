Module modGlobalDeclarations
    '------------------------------------------------------------------------------------------------------------------------------------------------------
    'PC-DMIS API object variables at global level, i.e. them never change value once assigned
    Friend gPcdApp As PCDLRN.Application
    ''' <summary>
    ''' These Friend fields are shared by every module in the assembly and start as Nothing. Each
    ''' routine sees whatever object was last assigned.
    ''' </summary>
    Friend gPcdPoint As PCDLRN.PointData, gPcdPart As PCDLRN.PartProgram, gPcdCmds As PCDLRN.Commands, gPcdDim As PCDLRN.DimensionCmd
    Friend gPcdCmd As PCDLRN.Command, gPcdCommentCmd As PCDLRN.Comment, gPcdModalCmd As PCDLRN.ModalCmd

    '------------------------------------------------------------------------------------------------------------------------------------------------------
    'Access settings local to the acive part program within the PC-DMIS application
    Friend gPcdActivePartName As String

    '------------------------------------------------------------------------------------------------------------------------------------------------------
    'String variables for common use to minimise repeated hits to API
    Friend gPcdDimId As String, gPcdFeat1 As String, gPcdFeat2 As String, gPcdFeat3 As String
    Friend gPcdDimUnits As PCDLRN.UNITTYPE, gPcdDimOutputOption As PCDLRN.ENUM_DIM_OUTPUTTYPE

    '------------------------------------------------------------------------------------------------------------------------------------------------------
    'Boolean may have context (e.g. In is within begin/end insertion point block), but if not then test from root to find out
    Friend gPcdInDimCmdBlock As Boolean

    '------------------------------------------------------------------------------------------------------------------------------------------------------
    'Quite often need to get the current default display precision
    Friend gPcdDisplayPrecisionDefault As Integer

    '------------------------------------------------------------------------------------------------------------------------------------------------------
    'Language variable for use in multilanguage output and provide common resource manager
    Friend gsLanguage As String = "en-US"
    ''' <summary>
    ''' This is created when the module first initialises. The base name comes from the assembly
    ''' name plus ".strings", so renaming the assembly changes the lookup. gsLanguage is not bound
    ''' here; the culture depends on what each lookup passes.
    ''' </summary>
    Friend gRM As New System.Resources.ResourceManager(My.Application.Info.AssemblyName & ".strings", System.Reflection.Assembly.GetExecutingAssembly())

    '------------------------------------------------------------------------------------------------------------------------------------------------------
    'Common paths
    Friend gQdasDataFileName As String
    ''' <summary>
    ''' Unlike gMyKeyList below, this collection stays Nothing until assigned elsewhere.
    ''' </summary>
    Friend gListOfKeyConfigFiles As PcdQdas_ObjectLibrary.collectionKeyConfigFiles
    Friend gMyKeyList As New PcdQdas_ObjectLibrary.CollectionKeyFields

    '------------------------------------------------------------------------------------------------------------------------------------------------------
    'PC-DMIS defaults
    Friend gValidateManualInput As Boolean  'TRUE = validate, FALSE do not validate
    Friend gReportLastExecutionMode As Boolean  'TRUE = report last execution; FALSE = report last LRN file

    ''' <summary>
    ''' This stays Nothing until assigned, so logging before then raises a NullReferenceException.
    ''' </summary>
    Friend gLogManager As PcdQdas_ObjectLibrary.LogManager

    '------------------------------------------------------------------------------------------------------------------------------------------------------
    'Application folder and subfolders
    Friend gQdasFolder As String
    Friend gCatalogFolder As String
    Friend gPredefinedValuesFolder As String
    Friend gSettingsFolder As String
    Friend gTemporaryFilesFolder As String

    ''' <summary>
    ''' The array is Nothing until sized. Each Comment is a value type whose line array is also
    ''' Nothing by default. Copying an element shares that array rather than duplicating the lines.
    ''' </summary>
    Friend Comments() As Comment
    Public Structure Comment
        Public strCommentLine As String()
    End Structure
End Module
