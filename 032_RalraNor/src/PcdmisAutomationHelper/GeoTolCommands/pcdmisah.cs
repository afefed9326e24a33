/*
 * Declares the enumerations that serve as option values for the automation helper's command,
 * dimension, strategy and toolkit code, spread over five namespaces, four of which the using
 * directives import. The types hold only named constants, so there is no shared state and no call
 * order to keep. What matters is the number behind each name: an int cast between enums, or from a
 * stored number, matches by value and not by name. Several enums give extra names to one value,
 * and look-alike enums often number the same member names differently, so converting between those
 * should go by name.
 */
using System.Linq;
using PcdmisAutomationHelper.GeoTolCommands;
using PcdmisAutomationHelper.ToolkitCommands;
using PcdmisAutomationHelper.LegacyDimensions;
using PcdmisAutomationHelper.Strategies;

namespace PcdmisAutomationHelper.GeoTolCommands
{
    /// <summary>
    /// Implicit values 0 and 1, so default(AlignmentType) is DatumReferenceFrame.
    /// </summary>
    public enum AlignmentType
    {
        DatumReferenceFrame,  // Uses the part's datum features to establish reference frame
        CurrentAlignment      // Uses the current measurement alignment
    }
    /// <summary>
    /// RFS takes 0, so an unset field of this type reads as RFS.
    /// </summary>
    public enum BoundarySymbolType
    {
        RFS,        // Regardless Of Feature Size
        MMB,        // Maximum Material Boundary
        LMB         // Least Material Boundary
    }
    /// <summary>
    /// Default, LeastSquares and CL2 take 0, 1 and 2. Each alias below points back to one of the
    /// first two, so value 0 carries four names and value 1 carries four.
    /// </summary>
    public enum FeatureFittingMathType
    {
        Default,
        LeastSquares,
        CL2,
        // Names the GeoTol commands read and write: DEFAULT text is the default math type, any other is a best fit.
        Basic = Default,
        DEFAULT = Default,
        FeatureFittingMathTypeDefault = Default,
        /// <summary>
        /// A switch cannot list both LeastSquares and BEST_FIT as cases, because they are the same
        /// constant and C# rejects duplicate case labels.
        /// </summary>
        Generic = LeastSquares,
        BEST_FIT = LeastSquares,
        FeatureFittingMathTypeBestFit = LeastSquares
    }
    public enum LocalSizeOption
    {
        OpposedPoints,
        CircularElements
    }
    /// <summary>
    /// UA is 0 and SQUARE_AREA is 1. The PerUnitShape names are aliases, so comparing
    /// PerUnitShapeCircle with UA is true.
    /// </summary>
    public enum PerUnitShapeEnum
    {
        UA,
        SQUARE_AREA,
        PerUnitShapeCircle = UA,
        PerUnitShapeSquare = SQUARE_AREA
    }
    /// <summary>
    /// PositionSegmentPosition equals MEDIA_POINT (0) and PositionSegmentAXIS equals AXIS (1), so
    /// either spelling stores the same number.
    /// </summary>
    public enum PositionSegment
    {
        MEDIA_POINT,
        AXIS,
        PositionSegmentPosition = MEDIA_POINT,
        PositionSegmentAXIS = AXIS
    }
    /// <summary>
    /// Members are grouped by control type, but their numbers are not in source order. Form
    /// controls take 1, 2, 11 and 12, orientation 3 to 5, location 6, 13 and 14, profile 7 and 8,
    /// and runout 9 and 10. Each of 1 to 14 is used once. No member has 0, so default(SegmentType)
    /// is an unnamed value and Enum.IsDefined reports false for it.
    /// </summary>
    public enum SegmentType
    {
        //Form controls
        Circularity = 1,
        Cylindricity = 2,
        Flatness = 11,
        Straightness = 12,


        //Orientation controls
        Perpendicularity = 3,
        Parallelism = 4,
        Angularity = 5,

        //Location controls
        Position = 6,
        Concentricity = 13,
        Symmetry = 14,

        //Profile controls
        ProfileOfALine = 7,
        ProfileOfASurface = 8,

        //Runout controls
        TotalRunout = 9,
        CircularRunout = 10
    }
    /// <summary>
    /// Seventeen members with implicit values 0 to 16, from Invalid at 0 to E at 16. Invalid being
    /// first makes it the default, so an unset symbol reads as Invalid.
    /// </summary>
    public enum SizeSymbol
    {
        Invalid,
        LP,
        GG,
        GX,
        GN,
        CC,
        CA,
        CV,
        SX,
        SN,
        SA,
        SM,
        SD,
        SR,
        ACS,
        SCS,
        E
    }
    public enum StandardType
    {
        ISO,        // ISO Standard
        ASME        // ASME Standard
    }
    /// <summary>
    /// The three modes keep the implicit values 0, 1 and 2 because Invalid is listed last with an
    /// explicit -1. The default of this type is still DEVIATION_LIMIT_MODE, not Invalid, so a field
    /// must be set to Invalid on purpose.
    /// </summary>
    public enum ToleranceSpecificationMode
    {
        DEVIATION_LIMIT_MODE,   // DEVIATION_LIMIT = 0
        TOLERANCE_CODE_MODE,    // TOLERANCE_CODE = 1
        SIZE_RANGE_MODE,        // SIZE_RANGE = 2
        Invalid = -1            // none set: the mode toggle is left as it is
    }
    /// <summary>
    /// NONE through SPHERICAL take 0 to 3, and SingleLimits is another name for NONE (0).
    /// </summary>
    public enum ToleranceZoneType
    {
        NONE,        // None
        PLANAR,      // Planar
        DIAMETER,    // Diameter
        SPHERICAL,   // Spherical
        SingleLimits = NONE
    }
    /// <summary>
    /// None, U_UZ and DP_OZ take 0, 1 and 2, so the default is None.
    /// </summary>
    public enum UnequallyDisposedOrDynamicProfile
    {
        None,        // No profile setting
        U_UZ,
        DP_OZ
    }
}

namespace PcdmisAutomationHelper.LegacyDimensions
{
    /// <summary>
    /// Numbering starts at 1, so an unset Orientation holds 0, which matches neither PERP nor PAR.
    /// </summary>
    public enum Orientation
    {
        PERP = 1,  // Perpendicular orientation
        PAR = 2    // Parallel orientation
    }
}

namespace PcdmisAutomationHelper.Strategies
{
    /// <summary>
    /// Implicit values 0 to 2, as the trailing comments record.
    /// </summary>
    public enum ControlElementTypeEnum
    {
        CYLINDRICAL,  // Value = 0
        SPHERICAL,    // Value = 1
        CONICAL      // Value = 2
    }
    /// <summary>
    /// The implicit values 0 to 5 match the explicit values of the NominalPathPointTypeEnum in the
    /// RalraNor.PcdmisAutomationHelper.ClassLibrary namespace. Reordering either enum would make int
    /// casts between the two disagree.
    /// </summary>
    public enum NominalPathPointTypeEnum
    {
        POINT,       // 0 - Regular point
        BREAK,       // 1 - Path break/discontinuity
        MOVE,        // 2 - Move command
        START,       // 3 - Path start
        DIRECTION,   // 4 - Direction vector
        END         // 5 - Path end
    }
    /// <summary>
    /// All seventeen values are implicit, 0 to 16. Inserting a member anywhere but the end would
    /// shift every later number and make the trailing comments wrong.
    /// </summary>
    public enum StrategyTypes
    {
        Default,  // 0
        SelfCenteringPoint,  // 1
        AdaptiveFreeFormPlaneScan,  // 2
        AdaptivePlaneCircleScan,  // 3
        AdaptivePlaneLineScan,  // 4
        TTPFreeFormPlaneStrategy,  // 5
        TTPPlaneCircle,  // 6
        TTPUserDefinedStrategy,  // 7
        AdaptiveLinearScan,  // 8
        AdaptiveCircleScan,  // 9
        GageScanCalibration,  // 10
        AdaptiveCylinderLineScan,  // 11
        AdaptiveCylinderSpiralScan,  // 12
        AdaptiveCylinderConcentricCircleScan,  // 13
        CylinderCenteringThreadScanStrategy,  // 14
        AdaptiveConeConcentricCircleScan,  // 15
        AdaptiveConeLineScan,  // 16
    }
    /// <summary>
    /// Cast follows Ground and so takes 3.
    /// </summary>
    public enum SurfaceTypes
    {
        Polished,  // 0
        Machined,  // 1
        Ground,    // 2
        Cast
}
}

namespace PcdmisAutomationHelper.ToolkitCommands
{
    /// <summary>
    /// Specifies the type of machine movement operation.
    /// </summary>
    public enum MoveTypeEnum
    {
        /// <summary>
        /// Moves to an absolute point in coordinate space.
        /// </summary>
        MovePoint,

        /// <summary>
        /// Moves by an increment from the current position.
        /// </summary>
        MoveIncrement,

        /// <summary>
        /// Moves in a circular path.
        /// </summary>
        MoveCircular
    }
}
namespace RalraNor.PcdmisAutomationHelper.ClassLibrary {
    /// <summary>
    /// Most enums in this namespace start at 1, so for them default(T) is 0, which has no name. The
    /// exceptions with a member at 0 are noted where they occur.
    /// </summary>
    public enum AdjustFilterFeatureTypeEnum {
        Cone = 1,
        Cylinder = 2,
        Sphere = 3,
    }

    public enum AdjustFilterFilterTypeEnum {
        Radial = 1,
        Axial = 2,
    }

    /// <summary>
    /// LEAST_SQR is 1 here as in BesifitMathTypeEnum, but 3 is MIN_MAX here and MAX_INSC there. An
    /// int cast between the two therefore changes the meaning.
    /// </summary>
    public enum AlignBesifitMathTypeEnum {
        LEAST_SQR = 1,
        VECTOR_LST_SQR = 2,
        MIN_MAX = 3,
    }

    public enum AlignIntExtTypeEnum {
        Internal = 1,
        External = 2,
        MCS = 3,
    }

    public enum AlignSaveModeEnum {
        MachineToParts = 1,
        Both = 2,
    }

    /// <summary>
    /// The first six values line up with AxisType and LegacyDimensionProfileWorkPlaneEnum (ZPLUS 1
    /// through YMINUS or YMIN 6). WORKPLANE at 7 has no counterpart in those, so casting 7 into
    /// either gives an unnamed value.
    /// </summary>
    public enum AlignmentMethodAxisTypeEnum {
        ZPLUS = 1,
        XPLUS = 2,
        YPLUS = 3,
        ZMINUS = 4,
        XMINUS = 5,
        YMINUS = 6,
        WORKPLANE = 7,
    }

    public enum AnglePointHitTypeEnum {
        INTERIOR = 1,
        EXTERIOR = 2,
    }

    /// <summary>
    /// NO is 1, not 0, so casting a zero or a false-like number yields no member.
    /// </summary>
    public enum AutoPrintEnum {
        NO = 1,
        PRINTER = 2,
        PDF = 3,
    }

    public enum AutofitConstraintEnum {
        ROTANDTRANS = 1,
        ROTONLY = 2,
        TRANSONLY = 3,
    }

    /// <summary>
    /// Zero-based, so AlongFeatureVecotr is the default.
    /// </summary>
    public enum AvoidenseMoveDirectionEnum {
        AlongFeatureVecotr = 0,
        AlongTipVector = 1,
    }

    public enum AxisScanLearnMode {
        NORMAL = 1,
        FEATURE = 2,
    }

    /// <summary>
    /// Numbered like AlignmentMethodAxisTypeEnum, but the minus members are spelled ZMIN, XMIN and
    /// YMIN. Parsing ZMINUS by name into this type fails, while an int cast of 4 gives ZMIN.
    /// </summary>
    public enum AxisType {
        ZPLUS = 1,
        XPLUS = 2,
        YPLUS = 3,
        ZMIN = 4,
        XMIN = 5,
        YMIN = 6,
    }

    public enum BasicLineScanFindNomsType {
        NOM = 1,
        MASTER = 2,
        FIND_NOMS = 3,
    }

    public enum BasicLineScanLearnMode {
        DEFINED = 1,
        NORMAL = 2,
        RELEARN = 3,
    }

    /// <summary>
    /// Zero-based with None at 0, so an unset boundary reads as None.
    /// </summary>
    public enum BasicScnBoundaryTypeEnum {
        None = 0,
        Cylinder = 1,
        Cone = 2,
        Plane = 3,
        Sphere = 4,
    }

    public enum BasicScnFilterTypeEnum {
        Variable = 0,
        BodyAxis = 1,
        Distance = 2,
        NullFilter = 3,
    }

    public enum BasicScnHitTypeEnum {
        Surface = 1,
        Vector = 2,
    }

    public enum BasicScnInOutTypeEnum {
        None = 0,
        In = 1,
        Out = 2,
        Plane = 3,
    }

    /// <summary>
    /// DEFINED is 0 here but 1 in BasicLineScanLearnMode, 3 in LearnModeEnum and 2 in
    /// PerimeterScanLearnMode. Learn-mode values must be converted by name, not by number.
    /// </summary>
    public enum BasicScnLearnModeEnum {
        DEFINED = 0,
        NORMAL = 1,
        RELEARN = 2,
        FEATURE = 3,
    }

    public enum BasicScnMethodTypeEnum {
        Axis = 0,
        Center = 1,
        Circle = 2,
        Cylinder = 3,
        Line = 4,
        Grid = 5,
        Perimeter = 6,
        Rotary = 7,
        Freeform = 8,
        UV = 9,
    }

    /// <summary>
    /// GRAPHIC is always the last column, but its number differs from table to table: 7 here, 8 for
    /// the datum shift table, 9 for orientation, 12 for dimension format and 15 for the ISO 8015
    /// format.
    /// </summary>
    public enum BasicTableColumnIDEnum {
        FEATURE = 1,
        TOLERANCE = 2,
        UNUSEDZONE = 3,
        DEVIATION = 4,
        MAX = 5,
        MIN = 6,
        GRAPHIC = 7,
    }

    /// <summary>
    /// Same names and values as MathsTypeEnum, 0 to 5, so an int cast between those two keeps the
    /// meaning.
    /// </summary>
    public enum BesifitMathTypeEnum {
        None = 0,
        LEAST_SQR = 1,
        MIN_SEP = 2,
        MAX_INSC = 3,
        MIN_CIRCSC = 4,
        FIXED_RAD = 5,
    }

    public enum BestfitFeatureTypeEnum {
        Planes = 1,
        Lines = 2,
        Points = 3,
        Circles = 4,
        Cylinders = 5,
        Cones = 6,
        Spheres = 7,
    }

    public enum BoundTypeEnum {
        UNBOUNDED = 1,
        BOUNDED = 2,
    }

    public enum CalibrateMoveTypeEnum {
        NO = 1,
        YES_MANUAL = 2,
        YES_DCC = 3,
    }

    public enum CalibrationModeEnum {
        BOTH = 1,
        ARM2 = 2,
        ARM1 = 3,
    }

    public enum CaptureViewQuality {
        LOW = 1,
        MEDIUM = 2,
        GOOD = 3,
    }

    public enum CaptureViewScale {
        TO_FIT = 1,
        TWENTYFIVE_PERCENT = 2,
        FIFTY_PERCENT = 3,
        SEVENTYFIVE_PERCENT = 4,
        HUNDRED_PERCENT = 5,
    }

    public enum CaptureViewType {
        /// <summary>
        /// NotVision takes 0 and is the default.
        /// </summary>
        NotVision = 0,
        CAD = 1,
        LIVE = 2,
    }

    public enum CenterScanLearnMode {
        NORMAL = 1,
        RELEARN = 2,
    }

    /// <summary>
    /// CIRCLE_OUTSIDE and CIRCLE_INSIDE are aliases of OUT (1) and IN (2). These numbers match
    /// CircularFeatureTypeEnum and InOutTypeEnum, so int casts among the three keep in and out.
    /// </summary>
    public enum CircleTypeEnum {
        OUT = 1,
        IN = 2,
        CIRCLE_OUTSIDE = OUT,
        CIRCLE_INSIDE = IN,
    }

    public enum CircularFeatureTypeEnum {
        OUT = 1,
        IN = 2,
    }

    public enum CircularMovesEnum {
        STRAIGHT = 1,
        CIRCULAR = 2,
    }

    public enum CommentTypesEnum {
        PCD_COMMENT_OPER = 1,
        PCD_COMMENT_REPORT = 2,
        PCD_COMMENT_INPUT = 3,
        PCD_COMMENT_DOCUMENTATION = 4,
        PCD_COMMENT_YESNO = 5,
        PCD_COMMENT_READOUT = 6,
    }

    /// <summary>
    /// Zero-based, so the default is ByValue.
    /// </summary>
    public enum CompareModeEnum {
        ByValue = 0,
        ByExpression = 1,
    }

    public enum ConeTypeEnum {
        LENGTH = 1,
        ANGLE = 2,
    }

    public enum ConstrainRotationEnum {
        NONE = 1,
        XANDY = 2,
        YANDZ = 3,
        ZANDX = 4,
        ALL = 5,
    }

    public enum ConstrainTranslationEnum {
        NONE = 1,
        XONLY = 2,
        YONLY = 3,
        ZONLY = 4,
        XANDY = 5,
        YANDZ = 6,
        ZANDX = 7,
        ALL = 8,
    }

    public enum ConstructedCircleCircularTypeEnum {
        DIAMETER = 1,
        HEIGHT = 2,
        SPHERE = 3,
    }

    public enum ConstructedCircleConeRefPointTypeEnum {
        CONE_VERTEX = 1,
        CONE_START = 2,
        CONE_END = 3,
        ORIGIN = 4,
    }

    /// <summary>
    /// The axis members here are shifted by two against AlignmentMethodAxisTypeEnum: ZPLUS is 3
    /// here and 1 there. An int cast between them would turn ZPLUS into YPLUS. The cylinder and
    /// sphere reference-vector enums below use the same 1 to 8 layout as this one.
    /// </summary>
    public enum ConstructedCircleConeRefVectorTypeEnum {
        CONE_VECTOR = 1,
        WORKPLANE = 2,
        ZPLUS = 3,
        XPLUS = 4,
        YPLUS = 5,
        ZMINUS = 6,
        XMINUS = 7,
        YMINUS = 8,
    }

    public enum ConstructedCircleCylinderRefPointTypeEnum {
        CYLINDER_START = 1,
        CYLINDER_END = 2,
        ORIGIN = 3,
    }

    public enum ConstructedCircleCylinderRefVectorTypeEnum {
        CYLINDER_VECTOR = 1,
        WORKPLANE = 2,
        ZPLUS = 3,
        XPLUS = 4,
        YPLUS = 5,
        ZMINUS = 6,
        XMINUS = 7,
        YMINUS = 8,
    }

    public enum ConstructedCircleSphereRefPointTypeEnum {
        SPHERE_CENTROID = 1,
    }

    public enum ConstructedCircleSphereRefVectorTypeEnum {
        SPHERE_VECTOR = 1,
        WORKPLANE = 2,
        ZPLUS = 3,
        XPLUS = 4,
        YPLUS = 5,
        ZMINUS = 6,
        XMINUS = 7,
        YMINUS = 8,
    }

    /// <summary>
    /// Like the other constructed-feature type enums, NONE is 0 and is the default.
    /// </summary>
    public enum ConstructedCircleTypeEnum {
        NONE = 0,
        CONST_BFRE_CIRCLE = 1,
        CONST_BF_CIRCLE = 2,
        CONST_PROJ_CIRCLE = 3,
        CONST_REV_CIRCLE = 4,
        CONST_CONE_CIRCLE = 5,
        CONST_CAST_CIRCLE = 6,
        CONST_INT_CIRCLE = 7,
        CONST_TANLINES_CIRCLE = 8,
        CONST_TANCIRCLES_CIRCLE = 9,
        CONST_SCAN_SEG_ARC = 10,
        CONST_MIN_CIRCLE_SCAN = 11,
        CONST_SPHERE_CIRCLE = 12,
        CONST_CYLINDER_CIRCLE = 13,
    }

    public enum ConstructedConeTypeEnum {
        NONE = 0,
        CONST_BFRE_CONE = 1,
        CONST_BF_CONE = 2,
        CONST_PROJ_CONE = 3,
        CONST_REV_CONE = 4,
        CONST_CAST_CONE = 5,
    }

    public enum ConstructedCylinderTypeEnum {
        NONE = 0,
        CONST_BFRE_CYLINDER = 1,
        CONST_BF_CYLINDER = 2,
        CONST_PROJ_CYLINDER = 3,
        CONST_REV_CYLINDER = 4,
        CONST_CAST_CYLINDER = 5,
    }

    public enum ConstructedEllipseTypeEnum {
        NONE = 0,
        CONST_BFRE_ELLIPSE = 1,
        CONST_BF_ELLIPSE = 2,
        CONST_PROJ_ELLIPSE = 3,
        CONST_REV_ELLIPSE = 4,
        CONST_CAST_ELLIPSE = 5,
        CONST_INT_ELLIPSE = 6,
    }

    public enum ConstructedLineOffsetTypeEnum {
        TwoPoint = 1,
        MultiPoint = 2,
    }

    public enum ConstructedLineTypeEnum {
        NONE = 0,
        CONST_SCAN_SEG_LINE = 1,
        CONST_BFRE_LINE = 2,
        CONST_BF_LINE = 3,
        CONST_PROJ_LINE = 4,
        CONST_REV_LINE = 5,
        CONST_MID_LINE = 6,
        CONST_CAST_LINE = 7,
        CONST_INT_LINE = 8,
        CONST_OFF_LINE = 9,
        CONST_ALN_LINE = 10,
        CONST_PRTO_LINE = 11,
        CONST_PLTO_LINE = 12,
    }

    /// <summary>
    /// None 1, Triangle 2 and Outline 3, the same numbering as PlaneDisplayTypeEnum.
    /// DisplayTypeEnum instead uses NONE 0, OUTLINE 1 and TRIANGLE 2, so casting 2 from here gives
    /// TRIANGLE there, but 3 has no name.
    /// </summary>
    public enum ConstructedPlaneDisplayTypeEnum {
        None = 1,
        Triangle = 2,
        Outline = 3,
    }

    public enum ConstructedPlaneTranslatedMethodTypeEnum {
        MAXIMUM_DEVIATION = 1,
        STANDARD_DEVIATION = 2,
    }

    public enum ConstructedPlaneTypeEnum {
        NONE = 0,
        CONST_TRANSLATED_PLANE = 1,
        CONST_BFRE_PLANE = 2,
        CONST_BF_PLANE = 3,
        CONST_REV_PLANE = 4,
        CONST_MID_PLANE = 5,
        CONST_CAST_PLANE = 6,
        CONST_OFF_PLANE = 7,
        CONST_ALN_PLANE = 8,
        CONST_PRTO_PLANE = 9,
        CONST_PLTO_PLANE = 10,
        CONST_HIPNT_PLANE = 11,
    }

    public enum ConstructedPointTypeEnum {
        NONE = 0,
        CONST_ORIG_POINT = 1,
        CONST_OFF_POINT = 2,
        CONST_PROJ_POINT = 3,
        CONST_MID_POINT = 4,
        CONST_DROP_POINT = 5,
        CONST_PIERCE_POINT = 6,
        CONST_INT_POINT = 7,
        CONST_CAST_POINT = 8,
        CONST_CORNER_POINT = 9,
        CONST_VECT_DIST_POINT = 10,
    }

    public enum ConstructedSlotTypeEnum {
        NONE = 0,
        CONST_ROUND_SLOT = 1,
        CONST_BF_SLOT = 2,
        CONST_BFRE_SLOT = 3,
        CONST_PROJ_SLOT = 4,
        CONST_CAST_SLOT = 5,
        CONST_BF_SQSLOT = 6,
        CONST_BFRE_SQSLOT = 7,
        CONST_PROJ_SQSLOT = 8,
        CONST_CAST_SQSLOT = 9,
    }

    public enum ConstructedSphereTypeEnum {
        NONE = 0,
        CONST_BFRE_SPHERE = 1,
        CONST_BF_SPHERE = 2,
        CONST_PROJ_SPHERE = 3,
        CONST_REV_SPHERE = 4,
        CONST_CAST_SPHERE = 5,
    }

    public enum ConstructedWidthBestfitType1Enum {
        BF = 1,
        BFRE = 2,
    }

    /// <summary>
    /// MAX_INSC is 2 here and 3 in BesifitMathTypeEnum, and MIN_CIRCSC is 3 here and 4 there, so
    /// these values need mapping by name.
    /// </summary>
    public enum ConstructedWidthBestfitType2Enum {
        LEAST_SQR = 1,
        MAX_INSC = 2,
        MIN_CIRCSC = 3,
    }

    public enum ConstructedWidthTypeEnum {
        NONE = 0,
        CONST_WIDTH2D_FEATURE = 1,
        CONST_WIDTH3D_FEATURE = 2,
    }

    public enum CoordinateTypeEnum {
        CARTESIAN = 1,
        POLAR = 2,
    }

    public enum CurveTypeEnum {
        Dependent = 1,
        Independent = 2,
    }

    public enum DataBaseOptionEnum {
        DataPage = 1,
        DES = 2,
        SPCDatabase = 3,
        DataPagePlus = 4,
    }

    public enum DatumShiftTableColumnIDEnum {
        SEGMENT = 1,
        SHIFT_X = 2,
        SHIFT_Y = 3,
        SHIFT_Z = 4,
        ROTATION_X = 5,
        ROTATION_Y = 6,
        ROTATION_Z = 7,
        GRAPHIC = 8,
    }

    public enum DimHeadingEnum {
        NOM = 1,
        TOL = 2,
        MEAS = 3,
        MAXMIN = 4,
        DEV = 5,
        OUTTOL = 6,
        DEVANG = 7,
        EMPTY = 8,
    }

    /// <summary>
    /// Declared internal, so unlike its neighbours it can only be used inside its own assembly.
    /// </summary>
    internal enum DimTextEnum {
        TEXT = 1,
        OPTIONS = 2,
        HEADINGS = 3,
        SYMBOLS = 4,
        SD = 5,
        ID = 6,
        EMPTY = 7,
    }

    public enum DimensionFormatColumnIDEnum {
        AXIS = 1,
        NOMINAL = 2,
        PLUSTOL = 3,
        MINUSTOL = 4,
        BONUS = 5,
        MEASURED = 6,
        DEVIATION = 7,
        DEVANG = 8,
        OUTTOL = 9,
        MAX = 10,
        MIN = 11,
        GRAPHIC = 12,
        AUTODEVDIR = 13,
    }

    /// <summary>
    /// The name differs from DisplayIdEnum only in letter case. C# treats the two as separate types
    /// with unrelated members.
    /// </summary>
    public enum DisplayIDEnum {
        ShowIcon = 1,
        ShowDimID = 2,
        ShowFeatureID = 3,
        ShowVerticalLines = 4,
        ShowHorizontalLines = 5,
        BlankID = 6,
    }

    public enum DisplayIdEnum {
        NONE = 1,
        BasicTable = 2,
        DatumShiftTable = 3,
        DimensionFormat = 4,
        ISO8015DimensionFormat = 5,
        OrientationTable = 6,
        PositionTable = 7,
        SizeTable = 8,
        SummaryTable = 9,
        TextualAnalysis = 10,
    }

    /// <summary>
    /// NO 0 and YES 1 line up with Convert.ToInt32 on false and true.
    /// </summary>
    public enum DisplayTraceEnum {
        NO = 0,
        YES = 1,
    }

    public enum DisplayTypeEnum {
        NONE = 0,
        OUTLINE = 1,
        TRIANGLE = 2,
    }

    public enum EdgeDensityEnum {
        NONE = 1,
        LOW = 2,
        NORMAL = 3,
        HIGH = 4,
    }

    public enum EdgePolarityEnum {
        POLARITY_ANY = 0,
        POLARITY_LIGHT_TO_DARK = 1,
        POLARITY_DARK_TO_LIGHT = 2,
    }

    public enum EdgeType {
        DOMINANT_EDGE = 1,
        NEAREST_NOMINAL = 2,
        MATCHING_EDGE = 3,
        SPECIFIED_EDGE = 4,
    }

    /// <summary>
    /// Same names and values as ExecModeTypeEnum.
    /// </summary>
    public enum ExecModeEnum {
        START = 1,
        END = 2,
    }

    public enum ExecModeTypeEnum {
        START = 1,
        END = 2,
    }

    public enum ExecutionControlTypeEnum {
        AS_MARKED = 1,
        FBM_CHECK = 2,
        ALL_ALWAYS = 3,
    }

    public enum FailOnExistEnum {
        OVERWRITE = 1,
        FAILIFDESTEXISTS = 2,
    }

    public enum FileCloseModeEnum {
        KEEP = 1,
        DELETE = 2,
    }

    /// <summary>
    /// Same names and values, 1 to 4, as FilePrintMethodEnum.
    /// </summary>
    public enum FileCommandTypeEnum {
        APPEND = 1,
        OVERWRITE = 2,
        AUTO = 3,
        PROMPT = 4,
    }

    public enum FileIOCommandTypeEnum {
        OPEN = 1,
        CLOSE = 2,
        WRITELINE = 3,
        READLINE = 4,
        WRITE_CHARACTER = 5,
        READ_CHARACTER = 6,
        WRITE_BLOCK = 7,
        READ_BLOCK = 8,
        REWIND = 9,
        SAVE_POSITION = 10,
        RECALL_POSITION = 11,
        COPY = 12,
        MOVE = 13,
        DELETE = 14,
        EXISTS = 15,
        DIALOG = 16,
        READ_UPTO = 17,
    }

    public enum FileOpenModeEnum {
        READ = 1,
        WRITE = 2,
        APPEND = 3,
    }

    public enum FilePrintMethodEnum {
        APPEND = 1,
        OVERWRITE = 2,
        AUTO = 3,
        PROMPT = 4,
    }

    public enum FilterFilterTypeEnum {
        Gaussian = 1,
        Spline = 2,
        Uniform = 3,
        Triangle = 4,
        Cylindrical = 5,
    }

    public enum FindHoleEnum {
        Disabled = 1,
        NoCenter = 2,
        SingleHit = 3,
        Center = 4,
    }

    public enum FindNomsTypeEnum {
        FIND_NOMS = 1,
        MASTER = 2,
        NOMINALS = 3,
        VECTOR = 4,
        NOM = 5,
        NONE = 6,
    }

    public enum Focus {
        NO = 1,
        YES = 2,
        AUTO = 3,
    }

    public enum GRIDRESIZETYPE {
        RESIZEGRID = 0,
        RESIZECOLUMNS = 1,
        HIDETEXTONLY = 2,
        RESIZEGRIDANDMINIMIZEWHITESPACE = 3,
        RESIZENONE = 4,
    }

    public enum GenericAlignmentTypeEnum {
        Dependent = 1,
        Independent = 2,
    }

    /// <summary>
    /// None sits at 10 in the middle of the list, so the default value 0 is not None.
    /// </summary>
    public enum GenericFeatureTypeEnum {
        Point = 1,
        Plane = 2,
        Line = 3,
        Circle = 4,
        Sphere = 5,
        Cylinder = 6,
        RoundSlot = 7,
        SquareSlot = 8,
        Cone = 9,
        None = 10,
        ChorusObject = 11,
        Torus = 12,
    }

    public enum HitTargetAndNominalColor {
        RED = 1,
        GREEN = 2,
        YELLOW = 3,
        BLUE = 4,
        MAGENTA = 5,
        CYAN = 6,
        WHITE = 7,
        BLACK = 8,
        RED_DARK = 9,
        GREEN_DARK = 10,
        YELLOW_DARK = 11,
        BLUE_DARK = 12,
        MAGENTA_DARK = 13,
        CYAN_DARK = 14,
        GRAY_LIGHT = 15,
        GRAY_MEDIUM = 16,
    }

    public enum HitTargetType {
        OPTICAL_COMPARATOR = 1,
        GAGE = 2,
        MANUAL = 3,
        AUTOMATIC = 4,
    }

    /// <summary>
    /// AXIS through MINUSTOL match DimensionFormatColumnIDEnum at 1 to 4. From 5 on the two
    /// diverge: BONUS is 5 there, while here 5 is FEATURE_BONUS and MEASURED moves from 6 to 9.
    /// </summary>
    public enum ISO8015DimensionFormatColumnIDEnum {
        AXIS = 1,
        NOMINAL = 2,
        PLUSTOL = 3,
        MINUSTOL = 4,
        FEATURE_BONUS = 5,
        GDT_BONUS = 6,
        SHIFT_BONUS = 7,
        TOTAL_BONUS = 8,
        MEASURED = 9,
        DEVIATION = 10,
        DEVANG = 11,
        OUTTOL = 12,
        MAX = 13,
        MIN = 14,
        GRAPHIC = 15,
        AUTODEVDIR = 16,
    }

    public enum InOutTypeEnum {
        OUT = 1,
        IN = 2,
    }

    /// <summary>
    /// Values match IterativeAlignmentAxis (1 to 4), but the names differ in spelling, so only int
    /// casts carry over between them.
    /// </summary>
    public enum IterateAlignAxisTypeEnum {
        Default = 1,
        XAxis = 2,
        YAxis = 3,
        ZAxis = 4,
    }

    public enum IterativeAlignmentAxis {
        DEFAULT = 1,
        XAXIS = 2,
        YAXIS = 3,
        ZAXIS = 4,
    }

    public enum IterativeAlignmentMeasMode {
        NO = 1,
        ONCE = 2,
        ALWAYS = 3,
    }

    public enum LearnModeEnum {
        NORMAL = 1,
        RELEARN = 2,
        DEFINED = 3,
    }

    public enum LegacyDimensionDistanceRadiusTypeEnum {
        NO_RADIUS = 1,
        ADD_RADIUS = 2,
        SUB_RADIUS = 3,
    }

    /// <summary>
    /// Zero-based, and No_Modifier is an alias of NONE, so both name the default.
    /// </summary>
    public enum LegacyDimensionFeatureModifierEnum {
        NONE = 0,
        MMC = 1,
        RFS = 2,
        LMC = 3,
        No_Modifier = NONE,
    }

    /// <summary>
    /// Zero-based with None at 15, so an unset axis reads as X, not None.
    /// </summary>
    public enum LegacyDimensionLocationAxisTypeEnum {
        X = 0,
        Y = 1,
        Z = 2,
        D = 3,
        R = 4,
        A = 5,
        L = 6,
        H = 7,
        V = 8,
        PRAD = 9,
        PANG = 10,
        ROUNDNESS = 11,
        FLATNESS = 12,
        STRAIGHTNESS = 13,
        T = 14,
        None = 15,
    }

    public enum LegacyDimensionOutputTypeEnum {
        STATISTICS = 1,
        REPORT = 2,
        BOTH = 3,
        NONE = 4,
    }

    /// <summary>
    /// ROUNDNESS is 15 here and 11 in the location axis enum, and PRAD is 10 versus 9. Int casts
    /// between the two axis enums change the axis.
    /// </summary>
    public enum LegacyDimensionPositionAxisTypeEnum {
        X = 0,
        Y = 1,
        Z = 2,
        DD = 3,
        DF = 4,
        LD = 5,
        LF = 6,
        WD = 7,
        WF = 8,
        TP = 9,
        PRAD = 10,
        PANG = 11,
        D1 = 12,
        D2 = 13,
        D3 = 14,
        ROUNDNESS = 15,
        FLATNESS = 16,
        STRAIGHTNESS = 17,
    }

    public enum LegacyDimensionPositionUseAxisModeEnum {
        AVERAGE = 1,
        STARTPOINT = 2,
        ENDPOINT = 3,
        WORSTEND = 4,
        BOTHENDS = 5,
    }

    public enum LegacyDimensionProfileFormTypeEnum {
        FormOnly = 1,
        FormAndLocation = 2,
    }

    /// <summary>
    /// Values 1 to 5 match the surface best-fit options. OPTIMIZED at 6 exists only here, so
    /// casting it into the surface enum gives an unnamed value.
    /// </summary>
    public enum LegacyDimensionProfileLineBestfitOptionsEnum {
        NO_FIT = 1,
        LEAST_SQR = 2,
        VECTOR_LST_SQR = 3,
        MIN_MAX = 4,
        VECTOR_MIN_MAX = 5,
        OPTIMIZED = 6,
    }

    public enum LegacyDimensionProfileSurfaceBestfitOptionsEnum {
        NO_FIT = 1,
        LEAST_SQR = 2,
        VECTOR_LST_SQR = 3,
        MIN_MAX = 4,
        VECTOR_MIN_MAX = 5,
    }

    public enum LegacyDimensionProfileTypeEnum {
        SURFACE = 1,
        LINE = 2,
    }

    public enum LegacyDimensionProfileWorkPlaneEnum {
        ZPLUS = 1,
        XPLUS = 2,
        YPLUS = 3,
        ZMINUS = 4,
        XMINUS = 5,
        YMINUS = 6,
    }

    public enum LegacySizeDimensionOrientationEnum {
        PerpenTo = 1,
        ParallelTo = 2,
    }

    public enum LegacySizeDimensionRelationshipEnum {
        ToFeature = 1,
        ToXAxis = 2,
        ToYAxis = 3,
        ToZAxis = 4,
    }

    /// <summary>
    /// Zero-based, so the default is TO.
    /// </summary>
    public enum LegacySizeDimensionToOrFromEnum {
        TO = 0,
        FROM = 1,
    }

    public enum LegacySizeDimensionalTypeEnum {
        TwoDimensional = 1,
        ThreeDimensional = 2,
    }

    public enum LegacySizeDimsntionCircleOptionsEnum {
        NoRadius = 1,
        AddRadius = 2,
        SubstractRadius = 3,
    }

    public enum LengthAngleTypeEnum {
        Length = 1,
        Angle = 2,
    }

    public enum LinearPolarTypeEnum {
        Linear = 1,
        Polar = 2,
    }

    public enum MathsTypeEnum {
        NONE = 0,
        LEAST_SQR = 1,
        MIN_SEP = 2,
        MAX_INSC = 3,
        MIN_CIRCSC = 4,
        FIXED_RAD = 5,
    }

    /// <summary>
    /// Both is 3, the bitwise OR of Surface (1) and Edge (2).
    /// </summary>
    public enum MeasureOrderEnum {
        None = 0,
        Surface = 1,
        Edge = 2,
        Both = 3,
    }

    public enum ModeTypeEnum {
        DCC = 1,
        MANUAL = 2,
    }

    /// <summary>
    /// Zero-based with IFGOTO as the default. End markers follow all the openers, and no fixed
    /// offset links an opener to its end marker: WHILE 1 pairs with ENDWHILE 10, and IF 3 pairs
    /// with ENDIF 12.
    /// </summary>
    public enum Modes {
        IFGOTO = 0,
        WHILE = 1,
        UNTIL = 2,
        IF = 3,
        ELSEIF = 4,
        ELSE = 5,
        CASE = 6,
        DEFAULTCASE = 7,
        ESELECT = 8,
        GO = 9,
        ENDWHILE = 10,
        DO = 11,
        ENDIF = 12,
        ENDELSEIF = 13,
        ENDELSE = 14,
        ENDCASE = 15,
        ENDDEFAULTCASE = 16,
        ENDSELECT = 17,
    }

    /// <summary>
    /// Zero-based movement kinds. This is unrelated to MoveTypeEnum just below, which holds
    /// NO/BOTH/BEFORE/AFTER, and to the ToolkitCommands MoveTypeEnum.
    /// </summary>
    public enum MoveType {
        MOVE_POINT = 0,
        MOVE_INCREMENT = 1,
        MOVE_CIRCULAR = 2,
        MOVE_ROTAB = 3,
        MOVE_SYNC = 4,
        MOVE_CLEARPOINT = 5,
        MOVE_EXCLUSIVE = 6,
        MOVE_CLEARPLANE = 7,
        MOVE_ALL = 8,
    }

    /// <summary>
    /// Shares its name with ToolkitCommands.MoveTypeEnum. Code that imports both namespaces must
    /// qualify the name, or C# reports an ambiguous reference.
    /// </summary>
    public enum MoveTypeEnum {
        NO = 1,
        BOTH = 2,
        BEFORE = 3,
        AFTER = 4,
    }

    /// <summary>
    /// Unlike the Strategies enum, each number is written out here, so moving a line keeps its
    /// value. Changing a number is what would break the match.
    /// </summary>
    public enum NominalPathPointTypeEnum {
        POINT = 0,
        BREAK = 1,
        MOVE = 2,
        START = 3,
        DIRECTION = 4,
        END = 5,
    }

    public enum NormalAxisType {
        ZAXIS = 1,
        XAXIS = 2,
        YAXIS = 3,
    }

    public enum NormalRelearnModeEnum {
        NORMAL = 1,
        RELEARN = 2,
    }

    /// <summary>
    /// OFF is 1 and ON is 2, so a 0/1 flag cannot be cast straight in: (ONOFF)1 is OFF, and 0 has
    /// no name.
    /// </summary>
    public enum ONOFF {
        OFF = 1,
        ON = 2,
    }

    /// <summary>
    /// Numbering starts at 2, so neither 0 nor 1 is a member.
    /// </summary>
    public enum OfflineOptionEnum {
        PART_RECORD_ALL = 2,
        PART_RECORD_DIMENSION = 3,
        PART_RECORD_TRACE = 4,
        PART_RECORD_COMMENT = 5,
        PART_RECORD_HITS = 6,
        PART_RECORD_ALIGNMENT = 7,
        PART_RECORD_FEATURE = 8,
        PART_RECORD_FCF_PROFILE = 9,
    }

    public enum OperationTypeEnum {
        ORIGIN = 1,
        ORIENTATION_AND_ORIGIN = 2,
    }

    public enum OrientationTableColumnIDEnum {
        FEATURE = 1,
        BONUS = 2,
        TOLERANCE = 3,
        DATUMSHIFT = 4,
        UNUSEDZONE = 5,
        DEVIATION = 6,
        MAX = 7,
        MIN = 8,
        GRAPHIC = 9,
    }

    public enum OverwriteOutputFileEnum {
        INDEX = 1,
        OVERWRITE = 2,
        APPEND = 3,
    }

    /// <summary>
    /// NONE is 3, listed last, so the default value 0 is not NONE.
    /// </summary>
    public enum PatternTypeEnum {
        SQUARE = 1,
        REDIAL = 2,
        NONE = 3,
    }

    /// <summary>
    /// MASTER is 1 here but 2 in BasicLineScanFindNomsType and FindNomsTypeEnum, so find-noms
    /// choices need mapping by name.
    /// </summary>
    public enum PerimeterScanFindNomsType {
        MASTER = 1,
        FIND_NOMS = 2,
        NOMINALS = 3,
    }

    public enum PerimeterScanLearnMode {
        NORMAL = 1,
        DEFINED = 2,
    }

    /// <summary>
    /// Same numbering as ConstructedPlaneDisplayTypeEnum: NONE 1, TRIANGLE 2, OUTLINE 3.
    /// </summary>
    public enum PlaneDisplayTypeEnum {
        NONE = 1,
        TRIANGLE = 2,
        OUTLINE = 3,
    }
}
