/*
 * Named numeric codes for reporting, scanning, alignment, dimension and table settings, grouped
 * one enum per setting, with no behavior of their own. Most enums start at 1, so a
 * zero-initialized field of those types matches no member. The enums without explicit values start
 * at 0. Several enums declare aliases that share one value, so converting such a value back to a
 * name may give either alias.
 */
namespace RalraNor.PcdmisAutomationHelper.ClassLibrary
{
    /// <summary>
    /// Values start at 1, and NONE is 6, the last member rather than zero.
    /// </summary>
    public enum PointInfoHeadingEnum
    {
        AUTO = 1,
        HITNUM = 2,
        POINT = 3,
        VECTOR = 4,
        DEVIATION = 5,
        NONE = 6
    }

    public enum PolarVectorCompensationEnum
    {
        OFF = 1,
        XYPL = 2,
        ZXPL = 3,
        YZpL = 4,
        _3D = 5,
        /// <summary>
        /// NO_COMPENSATION aliases OFF, so both names parse to 1 and Enum.ToString on 1 may return
        /// either name.
        /// </summary>
        NO_COMPENSATION = OFF
    }

    public enum PositionTableColumnIDEnum
    {
        FEATURE = 1,
        BONUS = 2,
        TOLERANCE = 3,
        DATUMSHIFT = 4,
        UNUSEDZONE = 5,
        DEVIATION = 6,
        DEVANGLE = 7,
        GRAPHIC = 8
    }

    /// <summary>
    /// Used in PCDLRN_UI.Property.Previous engine runs
    /// </summary>
    public enum PreviousRunsEnum
    {
        /// <summary>
        /// Same numbering as PrintDeleteRunsEnum, so a value converts between the two by casting
        /// its number.
        /// </summary>
        DELETE_INSTANCES = 1,
        KEEP_INSTANCES = 2
    }

    /// <summary>
    /// Used in PCDLRN_UI.Property.Print Delete engine runs
    /// </summary>
    public enum PrintDeleteRunsEnum
    {
        DELETE_INSTANCES = 1,
        KEEP_INSTANCES = 2
    }

    public enum ProbeDirectionEnum
    {
        /// <summary>
        /// No explicit values: None is 0, CCW 1 and CW 2, so default(ProbeDirectionEnum) is None.
        /// </summary>
        None,
        CCW,
        CW
    }

    public enum ReportModeEnum
    {
        Insert,
        Switch,
        /// <summary>
        /// CREATE equals Insert (0) and MODIFY equals Switch (1); each pair is one value under two
        /// names.
        /// </summary>
        CREATE = Insert,
        MODIFY = Switch
    }

    public enum ReportTheoreticalEnum
    {
        NONE = 1,
        ALL = 2,
        IMPORT_SETTINGS = 3
    }

    public enum RotationTypeEnum
    {
        CLOCKWISE = 1,
        COUNTERCLOCKWISE = 2,
        SHORTEST = 3
    }

    public enum RowIDEnum
    {
        ID = 1,
        Heading = 2
    }

    public enum SampleMethodEnum
    {
        SAMPLE_HITS = 1,
        /// <summary>
        /// Implicitly 2, one past SAMPLE_HITS.
        /// </summary>
        SAMPLE_FEATURE
    }

    public enum ScanHitTypeEnum
    {
        /// <summary>
        /// Zero-based: Vector 0 through Angle 3.
        /// </summary>
        Vector,
        Surface,
        Edge,
        Angle
    }

    public enum ScanMethodTypeEnum
    {
        /// <summary>
        /// Zero-based: LinearOpen is 0 and UV is 8.
        /// </summary>
        LinearOpen,
        LinearClose,
        FreeForm,
        Grid,
        Patch,
        Perimeter,
        Rotary,
        SectionScan,
        UV
    }

    public enum ScanPointHitTypeEnum
    {
        Basic = 1,
        Vector = 2,
        Corner = 3,
        Angle = 4,
        /// <summary>
        /// Numbered apart from ScanHitTypeEnum, which has no Basic or Corner; Vector is 2 here but
        /// 0 there.
        /// </summary>
        Suface = 5,
        Edge = 6
    }

    public enum ScanTechniqueEnum
    {
        Line,
        Body,
        Variable,
        NullFilter
    }

    public enum SearchModeTypeEnum
    {
        BOX = 1,
        CIRCULAR = 2,
        POINT = 3
    }

    public enum SizeTableColumnIDEnum
    {
        FEATURE = 1,
        /// <summary>
        /// Implicitly numbered from FEATURE: NOMINAL 2 through GRAPHIC 7.
        /// </summary>
        NOMINAL,
        MEASURED,
        PLUSTOL,
        MINUSTOL,
        DEVIATION,
        GRAPHIC
    }

    public enum SlotTypeEnum
    {
        ROUND,
        SQUARE
    }

    public enum StatisticsTypeEnum
    {
        OFF = 1,
        ON = 2,
        TRANSFER = 3,
        UPDATE = 4,
        RECORD = 5
    }

    public enum SummaryTableColumnIDEnum
    {
        FEATURE = 1,
        AXIS = 2,
        NOMINAL = 3,
        MEASURED = 4,
        DEVIATION = 5,
        /// <summary>
        /// EMPTY1 and EMPTY2 take positions 6 and 7 between DEVIATION and GRAPHIC.
        /// </summary>
        EMPTY1 = 6,
        EMPTY2 = 7,
        GRAPHIC = 8
    }

    public enum SurfaceModeEnum
    {
        AUTO = 1,
        FULL = 2
    }

    public enum TableFormatDisplayTypeEnum
    {
        RESIZE_TABLE = 1,
        RESIZE_COLUMNS = 2,
        HIDE_TEXT = 3
    }

    public enum TableIDEnum
    {
        Empty = 1,
        BASIC_TABLE = 2,
        DATUM_SHIFT_TABLE = 3,
        DIMENSION_FORMAT = 4,
        ISO8015_DIMENSION_FORMAT = 5,
        ORIENTATION_TABLE = 6,
        POSITION_TABLE = 7,
        SIZE_TABLE = 8,
        SUMMARY_TABLE = 9,
        TEXTUAL_ANALYSIS = 10
    }

    public enum TargetEdgeDensityEnum
    {
        NONE = 1,
        LOW = 2,
        NORMAL = 3,
        HIGH = 4
    }

    public enum TargetFocusEnum
    {
        NO = 1,
        YES = 2,
        AUTO = 3
    }

    public enum TextualAnalysisColumnIDEnum
    {
        FEATURE = 1,
        /// <summary>
        /// Implicit numbering: HITS 2, MEASX 3, Y 4, Z 5, VECTORI 6, J 7, K 8, DEV 9, MAXMIN 10.
        /// </summary>
        HITS,
        MEASX,
        Y,
        Z,
        VECTORI,
        J,
        K,
        DEV,
        MAXMIN
    }

    public enum ThicknessTypeEnum
    {
        THEO_THICKNESS = 1,
        /// <summary>
        /// MEAS_THICKNESS is 2 and THICKNESS_NONE 3.
        /// </summary>
        MEAS_THICKNESS,
        THICKNESS_NONE 
    }

    public enum ThinningTypeEnum
    {
        Proportion = 1,
        Tolerance = 2
    }

    public enum TwoDThreeDTypeEnum
    {
        None,
        TwoD,
        ThreeD
    }

    public enum UnitTypeEnum
    {
        /// <summary>
        /// INCH is 0, so an unset field of this type reads as INCH.
        /// </summary>
        INCH,
        MM
    }

    public enum UVScanLearnMode
    {
        /// <summary>
        /// Only member; any other stored value has no name.
        /// </summary>
        NORMAL = 1
    }

    public enum UVScanFindNomsType
    {
        MASTER = 1,
        NOMINALS = 2
    }

    public enum WorkPlaneTypeEnum
    {
        FEATURE = 1,
        _3D = 2,
        WORKPLANE = 3,
        ZPLUS = 4,
        XPLUS = 5,
        YPLUS = 6,
        ZMINUS = 7,
        XMINUS = 8,
        YMINUS = 9
    }

    public enum YESNO
    {
        /// <summary>
        /// NO is 1 and YES 2; default(YESNO) is 0 and matches neither.
        /// </summary>
        NO = 1,
        YES = 2
    }

    public enum bestfitAlignFreedom
    {
        ROTANDTRANS = 1,
        ROTONLY = 2,
        TRANSONLY = 3
    }

    public enum bestfitAlignMethod
    {
        LEASTSQUARES = 1,
        VECTOR_LST_SQR = 2,
        MIN_MAX = 3
    }

    public enum dimensionInfoLocation
    {
        /// <summary>
        /// Implicit numbering from WORST = 1: USEDIM 2, X 3, and so on up to FORM 19.
        /// </summary>
        WORST = 1,
        USEDIM,
        X,
        Y,
        Z,
        PR,
        PA,
        D,
        R,
        A,
        L,
        H,
        V,
        T,
        RT,
        S,
        RS,
        PD,
        FORM
    }

    public enum dimensionInfoOrder
    {
        /// <summary>
        /// Auto is 0, so it is the default; None is 10, the last member.
        /// </summary>
        Auto = 0,
        MEAS,
        NOM,
        TOL,
        DEV,
        MAXMIN,
        OUTTOL,
        MEAN,
        STDDEV,
        NUMPTS,
        None
    }

    public enum graphOption
    {
        NoGraph = 1,
        GraphWorstAxis = 2,
        GraphEachAxis = 3
    }

    /// <summary>
    /// Where a trace field's value comes from, stored as its number; 0 is the list of value options, 1 the
    /// operator's choice among the options (049's TraceField compares the options only then).
    /// </summary>
    public enum TraceDataSourceEnum
    {
        VALUE_OPTIONS = 0,
        OPERATOR_SELECTION = 1
    }
}
