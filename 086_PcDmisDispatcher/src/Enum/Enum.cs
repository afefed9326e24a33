/*
 * Defines the numeric option sets that the dispatcher's feature and command classes use, each enum
 * a closed list of named integer values. A member without an explicit value takes the previous
 * value plus one, so the first explicit value fixes the numbering of the whole enum. Several enums
 * share member names but number them differently, so conversion between them must go by name, not
 * by integer. For enums that start at 1, default(T) is 0, which matches no named member.
 */
namespace PcDmisDispatcher.Enum
{
    /// <summary>
    /// Unlike AlignBesifitMathTypeEnum, this one starts at None=0, giving LEAST_SQR=1, MIN_SEP=2,
    /// MAX_INSC=3, MIN_CIRCSC=4 and FIXED_RAD=5.
    /// </summary>
    public enum BesifitMathTypeEnum
    {
        None = 0,
        LEAST_SQR,
        MIN_SEP,
        MAX_INSC,
        MIN_CIRCSC,
        FIXED_RAD
    }

    public enum BasicScnFilterTypeEnum //Value start from 0
    {
        Variable = 0,
        BodyAxis = 1,
        Distance = 2,
        NullFilter = 3
    }

    public enum BasicScnLearnModeEnum
    {
        DEFINED,        //Defined Tip =0
        NORMAL,         //Normal Tip =1
        RELEARN,        //ReLearn Tip =2 
        FEATURE         //Feature Approach =3
    }

    public enum BasicScnInOutTypeEnum //Value start from 0
    {
        None = 0,       //Never =0
        In,             //Inward =1
        Out,            //Outward =2
        Plane           //In Plane =3
    }

    public enum BasicScnBoundaryTypeEnum //Value start from 0
    {
        None = 0,
        Cylinder,
        Cone,
        Plane,
        Sphere
    }

    public enum BasicScnHitTypeEnum //Value start from 1
    {
        Surface = 1,    //Surface Normalized
        Vector          //Relative to measurement vector
    }

    /// <summary>
    /// Counting up from Axis=0 gives Grid=5 and UV=9.
    /// </summary>
    public enum BasicScnMethodTypeEnum //Value start from 0
    {
        Axis = 0,
        Center,
        Circle,
        Cylinder,
        Line,
        Grid,           //Grid
        Perimeter,      //Perimeter
        Rotary,         //Rotary
        Freeform,       //Freeform
        UV              //Grid UV
    }

    /// <summary>
    /// BFRE comes before BF here, so CONST_BFRE_CONE=1 and CONST_BF_CONE=2. The cylinder, ellipse,
    /// sphere and circle enums use the same order and values, but the line, plane and slot enums
    /// give BF and BFRE other numbers.
    /// </summary>
    public enum ConstructedConeTypeEnum
    {
        NONE = 0,
        CONST_BFRE_CONE,
        CONST_BF_CONE,
        CONST_PROJ_CONE,
        CONST_REV_CONE,
        CONST_CAST_CONE
    }

    public enum ConstructedCylinderTypeEnum
    {
        NONE = 0,
        CONST_BFRE_CYLINDER,
        CONST_BF_CYLINDER,
        CONST_PROJ_CYLINDER,
        CONST_REV_CYLINDER,
        CONST_CAST_CYLINDER
    }

    public enum ConstructedEllipseTypeEnum
    {
        NONE = 0,
        CONST_BFRE_ELLIPSE,
        CONST_BF_ELLIPSE,
        CONST_PROJ_ELLIPSE,
        CONST_REV_ELLIPSE,
        CONST_CAST_ELLIPSE,
        /// <summary>
        /// CONST_INT_ELLIPSE=6 has no counterpart in the cone, cylinder or sphere enums.
        /// </summary>
        CONST_INT_ELLIPSE
    }

    /// <summary>
    /// The numbering runs CONST_SCAN_SEG_LINE=1, CONST_BFRE_LINE=2, CONST_BF_LINE=3, and so on up
    /// to CONST_PLTO_LINE=12.
    /// </summary>
    public enum ConstructedLineTypeEnum
    {
        NONE = 0,
        CONST_SCAN_SEG_LINE,
        CONST_BFRE_LINE,
        CONST_BF_LINE,
        CONST_PROJ_LINE,
        CONST_REV_LINE,
        CONST_MID_LINE,
        CONST_CAST_LINE,
        CONST_INT_LINE,
        CONST_OFF_LINE,
        CONST_ALN_LINE,
        CONST_PRTO_LINE,
        CONST_PLTO_LINE
    }

    /// <summary>
    /// CONST_TRANSLATED_PLANE takes 1, which pushes CONST_BFRE_PLANE to 2 and CONST_HIPNT_PLANE to
    /// 11.
    /// </summary>
    public enum ConstructedPlaneTypeEnum
    {
        NONE = 0,
        CONST_TRANSLATED_PLANE,
        CONST_BFRE_PLANE,
        CONST_BF_PLANE,
        CONST_REV_PLANE,
        CONST_MID_PLANE,
        CONST_CAST_PLANE,
        CONST_OFF_PLANE,
        CONST_ALN_PLANE,
        CONST_PRTO_PLANE,
        CONST_PLTO_PLANE,
        CONST_HIPNT_PLANE
    }

    /// <summary>
    /// The order differs from DisplayTypeEnum, where OUTLINE=1 and TRIANGLE=2, so a value cannot be
    /// cast from one enum to the other.
    /// </summary>
    public enum ConstructedPlaneDisplayTypeEnum //Value start from 1
    {
        None = 1,
        Triangle,       //Triangle Meshes =2,
        Outline         //Feature outline =3
    }

    public enum ConstructedPlaneTranslatedMethodTypeEnum
    {
        MAXIMUM_DEVIATION = 1,      //MAXIMUM DEVIATION
        STANDARD_DEVIATION         //STANDARD DEVIATION
    }

    /// <summary>
    /// The numbering runs from CONST_ORIG_POINT=1 to CONST_VECT_DIST_POINT=10.
    /// </summary>
    public enum ConstructedPointTypeEnum
    {
        NONE = 0,
        CONST_ORIG_POINT,
        CONST_OFF_POINT,
        CONST_PROJ_POINT,
        CONST_MID_POINT,
        CONST_DROP_POINT,
        CONST_PIERCE_POINT,
        CONST_INT_POINT,
        CONST_CAST_POINT,
        CONST_CORNER_POINT,
        CONST_VECT_DIST_POINT
    }

    /// <summary>
    /// BF precedes BFRE here (CONST_BF_SLOT=2, CONST_BFRE_SLOT=3), the reverse of the cone and
    /// circle enums. The square-slot members follow as 6 to 9.
    /// </summary>
    public enum ConstructedSlotTypeEnum
    {
        NONE = 0,
        CONST_ROUND_SLOT,
        CONST_BF_SLOT,
        CONST_BFRE_SLOT,
        CONST_PROJ_SLOT,
        CONST_CAST_SLOT,
        CONST_BF_SQSLOT,
        CONST_BFRE_SQSLOT,
        CONST_PROJ_SQSLOT,
        CONST_CAST_SQSLOT

    }

    public enum ConstructedSphereTypeEnum
    {
        NONE = 0,
        CONST_BFRE_SPHERE,
        CONST_BF_SPHERE,
        CONST_PROJ_SPHERE,
        CONST_REV_SPHERE,
        CONST_CAST_SPHERE
    }

    public enum ConstructedWidthTypeEnum
    {
         NONE = 0,
         CONST_WIDTH2D_FEATURE,
         CONST_WIDTH3D_FEATURE
    }

    /// <summary>
    /// BF=1 and BFRE=2 here do not match the BF and BFRE numbers in any of the constructed-feature
    /// enums.
    /// </summary>
    public enum ConstructedWidthBestfitType1Enum
    {
        BF = 1,     // Best fit  
        BFRE        // Best fit refined      
    }

    /// <summary>
    /// Only three fit types are listed, LEAST_SQR=1, MAX_INSC=2 and MIN_CIRCSC=3.
    /// BesifitMathTypeEnum numbers the same names 1, 3 and 4.
    /// </summary>
    public enum ConstructedWidthBestfitType2Enum
    {
        LEAST_SQR = 1,      // Least square  
        MAX_INSC,           // Maximum inscribed  
        MIN_CIRCSC          // Minimum circumscribed                
    }

    /// <summary>
    /// NONE is 1 here, so default(EdgeDensityEnum), which is 0, names no member.
    /// </summary>
    public enum EdgeDensityEnum
    {
         NONE = 1,         
         LOW,        
         NORMAL,       
         HIGH        
    }

    public enum EdgePolarityEnum
    {
         POLARITY_ANY = 0,
         POLARITY_LIGHT_TO_DARK,
         POLARITY_DARK_TO_LIGHT
    }

    public enum EdgeType
    {
        DOMINANT_EDGE = 1,
        NEAREST_NOMINAL,
        MATCHING_EDGE,
        SPECIFIED_EDGE
    }

    public enum DisplayTraceEnum
    {
        NO = 0,
        YES
    }

    public enum ExecModeTypeEnum
    {
        START = 1,
        END
    }

    public enum ExecutionControlTypeEnum
    {
        AS_MARKED = 1,  //AS_MARKED
        FBM_CHECK,   //FBM_CHECK
        ALL_ALWAYS     //ALL_ALWAYS
    }

    public enum AdjustFilterFeatureTypeEnum
    {
        Cone = 1,
        Cylinder,
        Sphere
    }

    public enum AdjustFilterFilterTypeEnum
    {
        Radial = 1,
        Axial
    }

    public enum AutoPrintEnum
    {
        NO = 1,
        PRINTER,
        PDF
    }

    public enum BoundTypeEnum
    {
        UNBOUNDED = 1,
        BOUNDED
    }

    public enum DisplayTypeEnum
    {
        NONE = 0,
        OUTLINE,
        TRIANGLE
    }

    /// <summary>
    /// NONE=1 places the nine tables and formats at 2 through 10, ending with TextualAnalysis=10.
    /// </summary>
    public enum DisplayIdEnum
    {
        NONE = 1,
        BasicTable,
        DatumShiftTable,
        DimensionFormat,
        ISO8015DimensionFormat,
        OrientationTable,
        PositionTable,
        SizeTable,
        SummaryTable,
        TextualAnalysis
    }

    public enum FilterFilterTypeEnum
    {
        Gaussian = 1,
        Spline,
        Uniform,
        Triangle,
        Cylindrical
    }

    public enum FileCommandTypeEnum
    {
        APPEND = 1,     //"Append" 
        OVERWRITE,      //"Overwrite"
        AUTO,           //"Auto increment"
        PROMPT          //"Prompt"
    }

    public enum LineTypeEnum
    {
        NONREVERSE = 1,  // Non-reverse
        REVERSE          // Reverse
    }

    public enum LineCountEnum
    {
        COUNT_1 = 1, //Count = 1
        COUNT_2, //Count = 2
        COUNT_3  //Count =3
    }

    public enum MoveTypesEnum
    {
        AUTO = 0,
        MANUAL
    }

    public enum OptimizationModeEnum // WITH ERROR - 1 WITHOUT ERROR - 2 ALL ERROR - 3
    {
        WITHERROR = 1,
        WITHOUTERROR,
        ALLERROR
    }

    /// <summary>
    /// This has the same members and values as MoveTypesEnum (AUTO=0, MANUAL=1), but it is a
    /// separate type.
    /// </summary>
    public enum PointTypeEnum
    {
        AUTO = 0,
        MANUAL
    }

    public enum ProbeAdjMethodEnum
    {
        ADJUST_TIP = 1,
        CALC_TIP
    }

    public enum ProbeFilterTypeEnum
    {
        GAUSS = 1,      //Gauss
        TRIANGLE,       //Triangle
        SPLINE,         //Spline
        NOF             //Unfiltered 
    }

    /// <summary>
    /// This has the same names and values as FilterFilterTypeEnum, Gaussian=1 to Cylindrical=5, yet
    /// it is a distinct type, so one must be cast to the other.
    /// </summary>
    public enum UncFilterTypeEnum
    {
        Gaussian = 1,
        Spline,
        Uniform,
        Triangle,
        Cylindrical
    }

    /// <summary>
    /// The enum starts with MIN_CIRCSC=1, so here LEAST_SQR=2 and MIN_SEP=7, while
    /// BesifitMathTypeEnum has them as 1 and 2. Convert between the two by name.
    /// </summary>
    public enum ScanTipTypeEnum
    {
        MIN_CIRCSC = 1,
        LEAST_SQR,
        MAX_INSC,
        NEAR_IN_MATERIAL,
        NEAR_OUT_MATERIAL,
        FIXED_RAD,
        MIN_SEP
    }

    /// <summary>
    /// The explicit 0 makes the eight modes run from 0 to 7, with PCD_OUTPUTMODE_SINGLE_POLARXYZABC
    /// at 7.
    /// </summary>
    public enum PtiOutputModeEnum
    {
        PCD_OUTPUTMODE_XYZIJK = 0,          //Output Mode = x, y, z, i, j, k
        PCD_OUTPUTMODE_XYZABC,              //Output Mode = x, y, z, a, b, c
        PCD_OUTPUTMODE_POLARXYZIJK,         //Output Mode = Polar, x, y, z, i, j, k
        PCD_OUTPUTMODE_POLARXYZABC,         //Output Mode = Polar, x, y, z, a, b, c
        PCD_OUTPUTMODE_SINGLE_XYZIJK,       //Output Mode = x y z i j k
        PCD_OUTPUTMODE_SINGLE_XYZABC,       //Output Mode = x y z a b c
        PCD_OUTPUTMODE_SINGLE_POLARXYZIJK,  //Output Mode = Polar x y z i j k
        PCD_OUTPUTMODE_SINGLE_POLARXYZABC   //Output Mode = Polar x y z a b c
    }

    // CalibrateMoveType
    public enum CalibrateMoveTypeEnum
    {
        NO = 1,
        YES_MANUAL,
        YES_DCC
    }

    // Dual Head
    public enum CalibrationModeEnum
    {
        /// <summary>
        /// ARM2 takes 2 and ARM1 takes 3, the reverse of the order of their names.
        /// </summary>
        BOTH = 1,
        ARM2,
        ARM1
    }

    public enum AvoidenseMoveDirectionEnum
    {
        AlongFeatureVecotr = 0,
        AlongTipVector
    }

    /// <summary>
    /// NORMAL=1 and RELEARN=2 match the same members of BasicScnLearnModeEnum, which starts at
    /// DEFINED=0.
    /// </summary>
    public enum CenterScanLearnMode
    {
        NORMAL = 1, //Normal Tip=1, 
        RELEARN     //ReLearn=2,
    }

    /// <summary>
    /// FEATURE=2 here, while BasicScnLearnModeEnum has FEATURE=3.
    /// </summary>
    public enum AxisScanLearnMode
    {
        NORMAL = 1, //Normal Tip=1,
        FEATURE     //Project Point=2,
    }

    /// <summary>
    /// The axes go in the order Z, X, Y, then the negatives follow as ZMIN=4, XMIN=5 and YMIN=6.
    /// </summary>
    public enum AxisType
    {
        ZPLUS = 1,
        XPLUS,
        YPLUS,
        ZMIN,
        XMIN,
        YMIN
    }
    public enum FindHoleEnum
    {
        Disabled = 1,
        NoCenter,
        SingleHit,
        Center
    }

    public enum BasicLineScanFindNomsType
    {
        NOM = 1,
        MASTER,
        FIND_NOMS
    }

    /// <summary>
    /// Starting at DEFINED=1 puts each member one above its BasicScnLearnModeEnum counterpart,
    /// which has DEFINED=0, NORMAL=1 and RELEARN=2.
    /// </summary>
    public enum BasicLineScanLearnMode
    {
        DEFINED = 1,
        NORMAL,
        RELEARN
    }

    public enum CurveTypeEnum
    {
        Dependent = 1,
        Independent
    }

    public enum ConstructedLineOffsetTypeEnum
    {
        TwoPoint = 1,
        MultiPoint
    }

    public enum CircleTypeEnum
    {
        OUT = 1,
        IN
    }

    public enum ConstructedCircleTypeEnum
    {
        NONE = 0,
        CONST_BFRE_CIRCLE,
        CONST_BF_CIRCLE,
        CONST_PROJ_CIRCLE,
        CONST_REV_CIRCLE,
        CONST_CONE_CIRCLE,
        CONST_CAST_CIRCLE,
        CONST_INT_CIRCLE,
        CONST_TANLINES_CIRCLE,
        CONST_TANCIRCLES_CIRCLE,
        CONST_SCAN_SEG_ARC,
        CONST_MIN_CIRCLE_SCAN,
        CONST_SPHERE_CIRCLE,
        CONST_CYLINDER_CIRCLE
    }

    public enum ConstructedCircleCircularTypeEnum
    {
        DIAMETER = 1,
        HEIGHT,
        SPHERE
    }

    public enum ConstructedCircleConeRefPointTypeEnum
    {
        CONE_VERTEX = 1,
        CONE_START,
        CONE_END,
        ORIGIN
    }

    /// <summary>
    /// CONE_VECTOR and WORKPLANE take 1 and 2, so ZPLUS=3 here, while AxisType and
    /// AlignmentMethodAxisTypeEnum have ZPLUS=1. The cylinder and sphere reference-vector enums
    /// share this numbering.
    /// </summary>
    public enum ConstructedCircleConeRefVectorTypeEnum
    {
        CONE_VECTOR = 1,
        WORKPLANE,
        ZPLUS,
        XPLUS,
        YPLUS,
        ZMINUS,
        XMINUS,
        YMINUS
    }

    public enum ConstructedCircleCylinderRefPointTypeEnum
    {
        CYLINDER_START = 1,
        CYLINDER_END,
        ORIGIN
    }

    public enum ConstructedCircleCylinderRefVectorTypeEnum
    {
        CYLINDER_VECTOR = 1,
        WORKPLANE,
        ZPLUS,
        XPLUS,
        YPLUS,
        ZMINUS,
        XMINUS,
        YMINUS
    }

    public enum ConstructedCircleSphereRefPointTypeEnum
    {
        SPHERE_CENTROID = 1
    }

    public enum ConstructedCircleSphereRefVectorTypeEnum
    {
        SPHERE_VECTOR = 1,
        WORKPLANE,
        ZPLUS,
        XPLUS,
        YPLUS,
        ZMINUS,
        XMINUS,
        YMINUS
    }

    /// <summary>
    /// The values are identical to CircleTypeEnum: OUT=1 and IN=2.
    /// </summary>
    public enum CircularFeatureTypeEnum
    {
        OUT = 1,
        IN
    }

    public enum CircularMovesEnum
    {
        STRAIGHT = 1,
        CIRCULAR
    }

    public enum TimeDomainTypeEnum
    {
        TIME = 0,
        TIME_DISTANCE,
        TIME_VARIANCE,
        DISTANCE
    }

    /// <summary>
    /// The axis numbering matches AxisType, ZPLUS=1 to YMINUS=6, with WORKPLANE appended as 7.
    /// </summary>
    public enum AlignmentMethodAxisTypeEnum
    {
        ZPLUS = 1,
        XPLUS,
        YPLUS,
        ZMINUS,
        XMINUS,
        YMINUS,
        WORKPLANE
    }
    
    public enum AnglePointHitTypeEnum
    {
        INTERIOR = 1,
        EXTERIOR
    }

    public enum CompareModeEnum
    {
        ByValue = 0,
        ByExpression
    }

    /// <summary>
    /// Feature.ToPcdmisCommand writes these names as text to POLAR_CMD_TYPE, the text that
    /// FromPcdmisCommand reads.
    /// </summary>
    public enum CoordinateTypeEnum
    {
        /// <summary>
        /// Feature initializes its coordinateType field to CARTESIAN, so a feature stays Cartesian
        /// until FromPcdmisCommand reads POLAR or the property is set.
        /// </summary>
        CARTESIAN = 1,
        POLAR
    }
}
