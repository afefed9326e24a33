' Declares a designer-generated Windows Forms dialog with a cancel/close button, a message list, a
' progress bar and several labels, plus a large block of private state: option flags, per-table
' column indexes, fixed-size arrays of PCDLRN field types and label IDs, Excel interop references
' and header/data cursor positions. None of the fields has an initializer, so every one starts at
' its type's default (0, False or Nothing) until assigned. The constructor builds the controls
' through InitializeComponent, and Dispose releases the components container before handing off to
' the base form.
Imports System
Imports System.IO
Imports Excel = Microsoft.Office.Interop.Excel

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Friend Class ProgressForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Holds designer-created components that need disposal; it stays Nothing unless
    ''' InitializeComponent creates it, which is why Dispose tests it before use.
    ''' </summary>
    Private components As System.ComponentModel.IContainer
    Public ToolTip1 As System.Windows.Forms.ToolTip
    ''' <summary>
    ''' WithEvents lets handler methods attach through Handles clauses; assigning a different
    ''' control to one of these fields moves those handlers to the new instance automatically.
    ''' </summary>
    Public WithEvents CancelCloseCommand As System.Windows.Forms.Button
    Public WithEvents MessagesList As System.Windows.Forms.ListBox
    Public WithEvents ExportProgressBar As System.Windows.Forms.ProgressBar
    Public WithEvents StatusLabel As System.Windows.Forms.Label
    Public WithEvents StatusText As System.Windows.Forms.Label
    Public WithEvents MessageLabel As System.Windows.Forms.Label
    Public WithEvents OutputFileNameText As System.Windows.Forms.Label
    Public WithEvents ToLabel As System.Windows.Forms.Label
    Public WithEvents PartProgramNameText As System.Windows.Forms.Label
    Public WithEvents ExportingLabel As System.Windows.Forms.Label

#Region "PrivateVariables"

    ''' <summary>
    ''' Public, unlike the rest of the state, so code outside the form can read or set this flag
    ''' directly; it starts False.
    ''' </summary>
    Public bProgressCancelFlag As Boolean

    Private PartProgName As String
    Private FullPartProgName As String
    Private PartProgPath As String
    Private Pcd2ExcelFullIniFile As String
    Private Pcd2ExcelIniFile As String
    Private ExcelFullFile As String
    Private CSVFullFile As String
    ''' <summary>
    ''' Inside this class the name DateTime refers to this String field, so the System.DateTime
    ''' structure has to be written fully qualified here.
    ''' </summary>
    Private DateTime As String
    Private curDate As String
    Private curTime As String

    Private strSeparator As String
    Private bExcelFlag As Boolean
    Private bShowExcelFlag As Boolean
    Private bExcelAlreadyOpen As Boolean
    Private bFinishFlag As Boolean


    '   p0 variables, tags to insert in file name
    Private bPartProgName As Boolean
    Private bShortName As Boolean
    Private bPartName As Boolean
    Private bRevisionNumber As Boolean
    Private bSerialNumber As Boolean
    Private bStatisticCount As Boolean
    Private bDateTime As Boolean
    '   p1 fields in output file
    Private bUnits As Boolean
    '   p2 fields in output file
    Private bFieldsLabel As Boolean
    Private bAllFieldsLabel As Boolean
    '   p3 fields in output file
    Private bSeparator As Boolean
    '   p4 fields in output file
    Private bIgnoreStat As Boolean
    Private bIgnoreTraceField As Boolean
    Private bSkipDimension As Boolean
    Private bIgnoreFCFs As Boolean


    Private checkBilateral As Boolean

    ''' <summary>
    ''' Mode selectors stored as Short codes; each starts at 0 until assigned.
    ''' </summary>
    Private OutputType As Short
    Private OverwriteMode As Short
    Private LayoutMode As Short
    Private FieldsLabelMode As Short
    Private ExportOrExecutionMode As Short

    ''' <summary>
    ''' Each Max constant is an upper bound, not a count: a VB array declared X(7) has eight slots,
    ''' indexes 0 through 7, so DIM_Fields and DIM_LabelID each hold eight entries.
    ''' </summary>
    Private Const MaxDIM_Field As Short = 7
    Private Const MaxMC_Field As Short = 8
    Private Const MaxTP_Field As Short = 9
    Private Const MaxFCFLineSize_Field As Short = 9
    Private Const MaxFCFLinePos_Field As Short = 8
    Private Const MaxFCFDatShift_Field As Short = 8
    Private Const MaxFCFSummary_Field As Short = 5
    Private Const MaxFCFLineOrient_Field As Short = 7
    Private Const MaxFCFLineBasicDim_Field As Short = 5
    Private Const MaxFCFLineBasicDim_Field_Bilateral As Short = 7
    Private Const MaxFull_Field As Short = 19
    Private Const MaxFCFDimTables As Short = 9

    '   *** FOLLOWING VARIABLES ARE USED FOR CSV MATRIX FILLING
    Private DIM_AxisIndx As Short
    ''' <summary>
    ''' These index fields are Short positions that all default to 0, so until they are assigned
    ''' every one of them points at the same slot.
    ''' </summary>
    Private DIM_NomIndx As Short
    Private DIM_MeasIndx As Short
    Private DIM_TolPlusIndx As Short
    Private DIM_TolMinIndx As Short
    Private DIM_DevIndx As Short
    Private DIM_OOTIndx As Short

    ''' <summary>
    ''' The Fields and LabelID arrays of a table share the same bound, so a single loop index
    ''' running from 0 to the Max constant walks both in step.
    ''' </summary>
    Private DIM_Fields(MaxDIM_Field) As PCDLRN.ENUM_FIELD_TYPES
    Private DIM_LabelID(MaxDIM_Field) As Short

    Private xMC_AxisIndx As Short
    Private xMC_NomIndx As Short
    Private xMC_MeasIndx As Short
    Private xMC_TolPlusIndx As Short
    Private xMC_TolMinIndx As Short
    Private xMC_BonusIndx As Short
    Private xMC_DevIndx As Short
    Private xMC_OOTIndx As Short

    Private xMC_Fields(MaxMC_Field) As PCDLRN.ENUM_FIELD_TYPES
    Private xMC_LabelID(MaxMC_Field) As Short

    Private TP_AxisIndx As Short
    Private TP_NomIndx As Short
    Private TP_MeasIndx As Short
    Private TP_TolPlusIndx As Short
    Private TP_TolMinIndx As Short
    Private TP_BonusIndx As Short
    Private TP_DevIndx As Short
    Private TP_OOTIndx As Short
    Private TP_DevAngIndx As Short

    Private TP_Fields(MaxTP_Field) As PCDLRN.ENUM_FIELD_TYPES
    Private TP_LabelID(MaxTP_Field) As Short


    Private FCF_LS_AxisIndx As Short
    Private FCF_LS_FeaIndx As Short
    Private FCF_LS_NomIndx As Short
    Private FCF_LS_MeasIndx As Short
    Private FCF_LS_TolPlusIndx As Short
    Private FCF_LS_TolMinIndx As Short
    Private FCF_LS_BonusIndx As Short
    Private FCF_LS_OOTIndx As Short
    Private FCF_LS_DevIndx As Short

    Private FCF_LS_Fields(MaxFCFLineSize_Field) As PCDLRN.ENUM_FIELD_TYPES
    Private FCF_LS_LabelID(MaxFCFLineSize_Field) As Short


    Private FCF_LP_AxisIndx As Short
    Private FCF_LP_FeaIndx As Short
    Private FCF_LP_BonusIndx As Short
    Private FCF_LP_TolIndx As Short
    Private FCF_LP_DatShiftIndx As Short
    Private FCF_LP_UnusedIndx As Short
    Private FCF_LP_DevIndx As Short
    Private FCF_LP_DevAngIndx As Short

    ''' <summary>
    ''' The 2- and 3-variant arrays share one label array, FCF_LP_LabelID, with the same bound, so
    ''' both variants are described by a single set of label slots.
    ''' </summary>
    Private FCF_L2P_Fields(MaxFCFLinePos_Field) As PCDLRN.ENUM_FIELD_TYPES
    Private FCF_L3P_Fields(MaxFCFLinePos_Field) As PCDLRN.ENUM_FIELD_TYPES
    Private FCF_LP_LabelID(MaxFCFLinePos_Field) As Short

    Private FCF_DS_AxisIndx As Short
    Private FCF_DS_SegIndx As Short
    Private FCF_DS_ShiftXIndx As Short
    Private FCF_DS_ShiftYIndx As Short
    Private FCF_DS_ShiftZIndx As Short
    Private FCF_DS_RotXIndx As Short
    Private FCF_DS_RotYIndx As Short
    Private FCF_DS_RotZIndx As Short

    Private FCF_DS_Fields(MaxFCFDatShift_Field) As PCDLRN.ENUM_FIELD_TYPES
    Private FCF_DS_LabelID(MaxFCFDatShift_Field) As Short

    Private FCF_S_FeaIndx As Short
    Private FCF_S_AxisIndx As Short
    Private FCF_S_NomIndx As Short
    Private FCF_S_MeasIndx As Short
    Private FCF_S_DevIndx As Short

    Private FCF_S_Fields(MaxFCFSummary_Field) As PCDLRN.ENUM_FIELD_TYPES
    Private FCF_S_LabelID(MaxFCFSummary_Field) As Short

    Private FCF_LO_AxisIndx As Short
    Private FCF_LO_FeaIndx As Short
    Private FCF_LO_BonusIndx As Short
    Private FCF_LO_TolIndx As Short
    Private FCF_LO_DatShiftIndx As Short
    Private FCF_LO_UnusedIndx As Short
    Private FCF_LO_DevIndx As Short

    Private FCF_L2O_Fields(MaxFCFLineOrient_Field) As PCDLRN.ENUM_FIELD_TYPES
    Private FCF_L3O_Fields(MaxFCFLineOrient_Field) As PCDLRN.ENUM_FIELD_TYPES
    Private FCF_LO_LabelID(MaxFCFLineOrient_Field) As Short

    Private FCF_LB_AxisIndx As Short
    Private FCF_LB_FeaIndx As Short
    Private FCF_LB_TolIndx As Short
    Private FCF_LB_PlusTolIndx As Short
    Private FCF_LB_MinusTolIndx As Short
    Private FCF_LB_UnusedIndx As Short
    Private FCF_LB_DevIndx As Short


    Private FCF_L2B_Fields(MaxFCFLineBasicDim_Field) As PCDLRN.ENUM_FIELD_TYPES
    Private FCF_L3B_Fields(MaxFCFLineBasicDim_Field) As PCDLRN.ENUM_FIELD_TYPES
    Private FCF_LB_LabelID(MaxFCFLineBasicDim_Field) As Short

    ''' <summary>
    ''' The bilateral variants use bound 7 (eight slots), while FCF_LB_LabelID uses bound 5 (six
    ''' slots), so indexes 6 and 7 of these arrays have no matching label entry.
    ''' </summary>
    Private FCF_L2B_Fields_Bilateral(MaxFCFLineBasicDim_Field_Bilateral) As PCDLRN.ENUM_FIELD_TYPES
    Private FCF_L3B_Fields_Bilateral(MaxFCFLineBasicDim_Field_Bilateral) As PCDLRN.ENUM_FIELD_TYPES

    Private isBilateralDType As PCDLRN.ENUM_FIELD_TYPES

    Private FULL_AxisIndx As Short
    Private FULL_FeaIndx As Short
    Private FULL_NomIndx As Short
    Private FULL_MeasIndx As Short
    Private FULL_TolPlusIndx As Short
    Private FULL_TolMinIndx As Short
    Private FULL_BonusIndx As Short
    Private FULL_DevIndx As Short
    Private FULL_OOTIndx As Short
    Private FULL_DevAngIndx As Short
    Private FULL_DatShiftIndx As Short
    Private FULL_UnusedIndx As Short
    Private FULL_SegIndx As Short
    Private FULL_ShiftXIndx As Short
    Private FULL_ShiftYIndx As Short
    Private FULL_ShiftZIndx As Short
    Private FULL_RotXIndx As Short
    Private FULL_RotYIndx As Short
    Private FULL_RotZIndx As Short

    ''' <summary>
    ''' All the FULL and Tolerance arrays use MaxFull_Field = 19, which gives twenty slots each,
    ''' indexes 0 through 19.
    ''' </summary>
    Private FULL_LabelID(MaxFull_Field) As Short
    Private Tolerance_Segment_LabelID(MaxFull_Field) As Short 'Label ID for tolerances output
    Private Tolerance_Segment_Fields(MaxFull_Field) As PCDLRN.ENUM_FIELD_TYPES
    Private Tolerance_ConsideredFeature_UpperSize_Fields(MaxFull_Field) As PCDLRN.ENUM_FIELD_TYPES
    Private Tolerance_ConsideredFeature_LowerSize_Fields(MaxFull_Field) As PCDLRN.ENUM_FIELD_TYPES
    Private Tolerance_DatumSize_Fields(MaxFull_Field) As PCDLRN.ENUM_FIELD_TYPES
    Private Tolerance_Summary_Fields(MaxFull_Field) As PCDLRN.ENUM_FIELD_TYPES
    Private LS_Fields(MaxFull_Field) As PCDLRN.ENUM_FIELD_TYPES
    Private L2P_Fields(MaxFull_Field) As PCDLRN.ENUM_FIELD_TYPES
    Private L3P_Fields(MaxFull_Field) As PCDLRN.ENUM_FIELD_TYPES
    Private DS_Fields(MaxFull_Field) As PCDLRN.ENUM_FIELD_TYPES
    Private S_Fields(MaxFull_Field) As PCDLRN.ENUM_FIELD_TYPES
    Private L2O_Fields(MaxFull_Field) As PCDLRN.ENUM_FIELD_TYPES
    Private L3O_Fields(MaxFull_Field) As PCDLRN.ENUM_FIELD_TYPES
    Private L2B_Fields(MaxFull_Field) As PCDLRN.ENUM_FIELD_TYPES
    Private L3B_Fields(MaxFull_Field) As PCDLRN.ENUM_FIELD_TYPES
    Private FullDim_Fields(MaxFull_Field) As PCDLRN.ENUM_FIELD_TYPES
    Private L2B_Fields_Bilateral(MaxFull_Field) As PCDLRN.ENUM_FIELD_TYPES
    Private L3B_Fields_Bilateral(MaxFull_Field) As PCDLRN.ENUM_FIELD_TYPES


    ''' <summary>
    ''' Both arrays have ten slots (MaxFCFDimTables = 9) and equal length: one holds Short values
    ''' and the other holds PCDLRN field types.
    ''' </summary>
    Private ArrFCFDataType(MaxFCFDimTables) As Short
    Private ArrFCFCountDataType(MaxFCFDimTables) As PCDLRN.ENUM_FIELD_TYPES

    Private CurrID As String
    Private CurrDescription As String
    ''' <summary>
    ''' Two-dimensional and declared without bounds, so it is Nothing until a ReDim sizes it;
    ''' MaxArrSize is a Short and so cannot exceed 32,767.
    ''' </summary>
    Private CSVCells(,) As String
    Private MaxArrSize As Short


    ''' <summary>
    ''' COM interop references into Excel's object model; each is Nothing until assigned.
    ''' </summary>
    Private ExcelApp As Excel.Application
    Private ExcelWorkbook As Excel.Workbook
    Private ExcelWorkbooks As Excel.Workbooks
    Private ExcelSheet As Excel.Worksheet
    ''' <summary>
    ''' Cursor and step values are Short, which caps them at 32,767; under VB's default overflow
    ''' checking, arithmetic past that limit throws an OverflowException instead of wrapping.
    ''' </summary>
    Private StartHeaderCol As Short
    Private StartHeaderRow As Short

    Private HeaderCol As Short
    Private HeaderRow As Short

    Private StartDataCol As Short
    Private StartDataRow As Short

    Private DataCol As Short
    Private DataRow As Short

    Private VStep As Short
    Private HStep As Short

    ''' <summary>
    ''' NoLbsMode is -1, so it cannot collide with the real label modes, which run contiguously from
    ''' 0 to 14.
    ''' </summary>
    Private Const NoLbsMode As Short = -1
    Private Const DimLbsMode As Short = 0
    Private Const xMCLbsMode As Short = 1
    Private Const TPLbsMode As Short = 2
    Private Const FcfLsLbsMode As Short = 3
    Private Const FcfL2pLbsMode As Short = 4
    Private Const FcfL3pLbsMode As Short = 5
    Private Const FcfDsLbsMode As Short = 6
    Private Const FcfSLbsMode As Short = 7
    Private Const FcfL2oLbsMode As Short = 8
    Private Const FcfL3oLbsMode As Short = 9
    Private Const FcfL2BLbsMode As Short = 10
    Private Const FcfL3BLbsMode As Short = 11
    Private Const FullFCFLbsMode As Short = 12
    Private Const SizeLbsMode As Short = 13
    Private Const ToleranceLbsMode As Short = 14

    ''' <summary>
    ''' The modifier codes start at 1, which leaves 0, the default of an unassigned Short, outside
    ''' all three.
    ''' </summary>
    Private Const TP_MOD_MMC As Short = 1
    Private Const TP_MOD_RFS As Short = 2
    Private Const TP_MOD_LMC As Short = 3


    ''' <summary>
    ''' The Win32 result packs two words: the high word flags the message types currently in the
    ''' thread's queue and the low word flags those added since the last call, both filtered by
    ''' qsFlags.
    ''' </summary>
    Private Declare Function GetQueueStatus Lib "user32" (ByVal qsFlags As Integer) As Integer

    ''' <summary>
    ''' Binds the ANSI entry point, which writes up to cchData characters of the requested locale
    ''' item into lpLCData and returns the count written including the terminating null, or 0 on
    ''' failure, so the string passed in must already be at least cchData long.
    ''' </summary>
    Private Declare Function GetLocaleInfo Lib "kernel32" Alias "GetLocaleInfoA" (ByVal Locale As Integer, ByVal LCType As Integer, ByVal lpLCData As String, ByVal cchData As Integer) As Integer

#End Region

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        ' The base Form has to exist before InitializeComponent creates controls and adds them to
        ' it; until that call, every WithEvents control field is Nothing.
        MyBase.New()
        InitializeComponent()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal Disposing As Boolean)
        ' Disposing is False when the call comes from the finalizer, and in that case managed
        ' objects such as the container must not be touched.
        If Disposing Then
            If Not components Is Nothing Then
                components.Dispose()
            End If
        End If
        ' Runs in both cases, so the form always releases its own window handle and base
        ' resources.
        MyBase.Dispose(Disposing)
    End Sub

End Class
