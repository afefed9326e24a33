using CommonResources.Properties;
using EnumTypes;

namespace EnumStrings
{
/// <summary>
/// Maps each ParameterTypeEnum value to the display label read from the shared translatable
/// Resources. Several keys share one resource string, so a label does not identify a parameter
/// uniquely; look a parameter up by its enum value, never by its label text.
/// </summary>
public class ParameterLabels : TypeStrings<ParameterTypeEnum>
{
    /// <summary>
    /// Only this shared instance is created here; callers read labels through it rather than
    /// building their own.
    /// </summary>
    public static ParameterLabels Instance = new ParameterLabels();

    /// <summary>
    /// Each entry is assigned with the indexer, so a repeated key overwrites the earlier label
    /// instead of throwing; the last assignment for a key wins. An enum value added later gets a
    /// label only once a line is added here.
    /// </summary>
    override protected void PopulateMap()
    {
        // Resource properties return text for the UI culture current when this runs, so the table
        // holds the language in effect when it is filled.
        map[ParameterTypeEnum.VOID_DETECTION] = Resources.Void_Detection;
        map[ParameterTypeEnum.SNAP_TYPE] = Resources.SnapType;
        map[ParameterTypeEnum.MEASURE_ORDER] = Resources.Measure_Order;
        map[ParameterTypeEnum.THICKNESS_TYPE] = Resources.Thickness_Type;
        map[ParameterTypeEnum.THICKNESS] = Resources.Thickness;
        map[ParameterTypeEnum.EDGE_THICKNESS_TYPE] = Resources.Edge_Thickness_Type;
        map[ParameterTypeEnum.EDGE_THICKNESS] = Resources.Edge_Thickness;
        map[ParameterTypeEnum.SPACER] = Resources.Spacer;
        map[ParameterTypeEnum.PITCH] = Resources.Pitch;
        map[ParameterTypeEnum.DEPTH] = Resources.Depth;
        // ARC_RADIUS is shown with the Corner_Radius text, not a resource named after the enum
        // value.
        map[ParameterTypeEnum.ARC_RADIUS] = Resources.Corner_Radius;
        map[ParameterTypeEnum.PATTERN_TYPE] = Resources.Pattern_Type;
        map[ParameterTypeEnum.USE_BOUNDARY_OFFSET] = Resources.Use_Boundary_Offset;
        map[ParameterTypeEnum.BOUNDARY_OFFSET] = Resources.Boundary_Offset;
        map[ParameterTypeEnum.INDENT_MIN] = Resources.Indent;
        // INDENT_START uses the same Indent label as INDENT_MIN, so the two appear with identical
        // captions. Giving either its own caption means adding a new resource string, not editing
        // Indent, because editing Indent renames both.
        map[ParameterTypeEnum.INDENT_START] = Resources.Indent;
        map[ParameterTypeEnum.INDENT_END] = Resources.Indent_2;
        map[ParameterTypeEnum.INDENT_MAX] = Resources.Indent_3;
        map[ParameterTypeEnum.TOLERANCE] = Resources.Tolerance;
        map[ParameterTypeEnum.SAMPLE_HITS] = Resources.SampleHits;
        map[ParameterTypeEnum.ON_HIT_ERROR] = Resources.On_Hit_Error;
        // ON_HIT_TRIGGER_ERROR reuses the On_Hit_Error label, so it reads the same as ON_HIT_ERROR
        // in the editor. Changing that resource text renames both parameters at once.
        map[ParameterTypeEnum.ON_HIT_TRIGGER_ERROR] = Resources.On_Hit_Error;
        map[ParameterTypeEnum.INIT_SAMPLE_HITS] = Resources.Init_Sample_Hits;
        map[ParameterTypeEnum.INCREMENT] = Resources.Increment;
        map[ParameterTypeEnum.WIDTH] = Resources.Width;
        map[ParameterTypeEnum.LENGTH] = Resources.Length;
        map[ParameterTypeEnum.INNER_RADIUS] = Resources.Inner_Radius;
        map[ParameterTypeEnum.OUTER_RADIUS] = Resources.Outer_Radius;
        map[ParameterTypeEnum.HITS] = Resources.Hits;
        map[ParameterTypeEnum.NOMINALS_MODE] = Resources.Nominals_Mode;
        map[ParameterTypeEnum.FORM] = Resources.Form;
        map[ParameterTypeEnum.FORM_TOLERANCE] = Resources.Form_Tolerance;
        map[ParameterTypeEnum.SURFACE_TYPE] = Resources.Surface_Type;
        map[ParameterTypeEnum.SCAN_PARAMETERS] = Resources.ScanParameters;
        map[ParameterTypeEnum.OVERRIDE] = Resources.Override;
        map[ParameterTypeEnum.POINT_DENSITY] = Resources.Point_Density;
        map[ParameterTypeEnum.WAVELENGTH] = Resources.Wavelength;
        map[ParameterTypeEnum.HITS_PER_ROW] = Resources.Hits_Per_Row;
        map[ParameterTypeEnum.ROWS] = Resources.Rows;
        map[ParameterTypeEnum.SCAN_SPEED] = Resources.Scan_Speed;
        map[ParameterTypeEnum.ACCELERATION] = Resources.Acceleration;
        map[ParameterTypeEnum.OFFSET_FORCE] = Resources.OffsetForce;
        map[ParameterTypeEnum.FILTER] = Resources.Filter;
        map[ParameterTypeEnum.OUTLIER] = Resources.Outlier;

        map[ParameterTypeEnum.PATH_TYPE] = Resources.Path_Type;
        map[ParameterTypeEnum.DEFAULT_PATH] = Resources.Default_Path;
        map[ParameterTypeEnum.PERIMETER_CAD_TOLERANCE] = Resources.Perimeter_Cad_Tolerance;
        map[ParameterTypeEnum.PERIMETER_INCREMENT] = Resources.Perimeter_Increment;
        map[ParameterTypeEnum.PERIMETER_BOUNDARY_TYPE] = Resources.Perimeter_Boundary_Type;
        map[ParameterTypeEnum.PERIMETER_JUMP_HOLE_FLAG] = Resources.Perimeter_Jump_Hole_Flag;
        map[ParameterTypeEnum.PERIMETER_JUMP_HOLE] = Resources.Perimeter_Jump_Hole;
        map[ParameterTypeEnum.PRE_HIT_RETRACT] = Resources.Pre_Hit_Retract;
        map[ParameterTypeEnum.PROBING_PERIOD] = Resources.Probing_Period;
        map[ParameterTypeEnum.DIRECTION] = Resources.Direction;
        map[ParameterTypeEnum.START_ANGLE] = Resources.StartAngle;
        map[ParameterTypeEnum.END_ANGLE] = Resources.EndAngle;
        // CIRCLE_HITS is shown with the Circular_Moves text, not a resource named after the enum
        // value.
        map[ParameterTypeEnum.CIRCLE_HITS] = Resources.Circular_Moves;
        map[ParameterTypeEnum.BEST_FIT_MATH_TYPE] = Resources.Best_Fit_Math_Type;
        map[ParameterTypeEnum.IRREGULAR_PERIMETER_OFFSET] = Resources.Perimeter_Offset;
        map[ParameterTypeEnum.USE_PIN] = Resources.Use_Pin;

        map[ParameterTypeEnum.FIND_HOLE] = Resources.Find_Hole;
        map[ParameterTypeEnum.LOCATION] = Resources.Location;
        map[ParameterTypeEnum.LOCATION_TOLERANCE] = Resources.Location_Tolerance;

        map[ParameterTypeEnum.SCAN_TYPE] = Resources.Scan_Type;
        map[ParameterTypeEnum.UNDULATIONS_PER_REVOLUTION] = Resources.Undulations_Per_Revolution;
        map[ParameterTypeEnum.CONTROL_ELEMENT] = Resources.Control_Element;
        map[ParameterTypeEnum.COMPENSATION] = Resources.Compensation;
        map[ParameterTypeEnum.MEASURED_ANGLE] = Resources.Measured_Angle;
        map[ParameterTypeEnum.SIZE] = Resources.Size;
        map[ParameterTypeEnum.SIZE_TOLERANCE] = Resources.Size_Tolerance;
        map[ParameterTypeEnum.MEASURE_WIDTH] = Resources.Measure_Width;
        map[ParameterTypeEnum.HITS_PER_SIDE] = Resources.Hits_Per_Side;
        map[ParameterTypeEnum.HITS_PER_LEVEL] = Resources.Hits_Per_Level;
        map[ParameterTypeEnum.USE_THEORETICAL] = Resources.Use_Theoretical;
        map[ParameterTypeEnum.ENDING_OFFSET] = Resources.Ending_Offset;
        map[ParameterTypeEnum.LEVELS] = Resources.Levels;
        map[ParameterTypeEnum.PRE_PROBE_CYLINDER] = Resources.Pre_Probe_Cylinder;

        map[ParameterTypeEnum.THREADED_HOLE] = Resources.Threaded_Hole;
        map[ParameterTypeEnum.USE_GAGE_SCAN_FILTER] = Resources.Use_Gage_Scan_Filter;

        // NADIR is shown with the Find_Nadir text.
        map[ParameterTypeEnum.NADIR] = Resources.Find_Nadir;
        map[ParameterTypeEnum.NUM_OF_ROWS] = Resources.Number_of_Rows;

        map[ParameterTypeEnum.AVOIDANCE_MOVE]=Resources.Avoidance_Move;
        map[ParameterTypeEnum.AVOIDANCE_MOVE_DIRECTION]=Resources.Avoidance_Move_Direction;
        map[ParameterTypeEnum.AVOIDANCE_MOVE_DISTANCE_BEFORE]=Resources.Avoidance_Move_Distance_Before;
        map[ParameterTypeEnum.AVOIDANCE_MOVE_DISTANCE_AFTER]=Resources.Avoidance_Move_Distance_After;
        map[ParameterTypeEnum.READ_POSITION]=Resources.Read_Position;

        map[ParameterTypeEnum.SELECT_FIRST_POINT]=Resources.Select_First_Point;
        map[ParameterTypeEnum.SELECT_LAST_POINT]=Resources.Select_Last_Point;
        map[ParameterTypeEnum.SELECT_BY_TOTAL_HITS]=Resources.Select_By_Total_Hits;
        map[ParameterTypeEnum.SELECT_EVERY_N_POINTS]=Resources.Select_Every_NPoints;
        map[ParameterTypeEnum.SELECT_TOTAL_N_HITS]=Resources.Select_Total_NHits;

        map[ParameterTypeEnum.USE_MIN_MAX_FIT]=Resources.Use_Min_Max_Fit;
        map[ParameterTypeEnum.CLOCKWISE]=Resources.ClockWise;

        map[ParameterTypeEnum.PREHIT]=Resources.Prehit;
        map[ParameterTypeEnum.RETRACT]=Resources.Retract;
        map[ParameterTypeEnum.CHECK_DISTANCE]=Resources.CheckDistance;
        map[ParameterTypeEnum.CENTERING_TYPE]=Resources.CenteringType;
        map[ParameterTypeEnum.CUT_VECTOR_I]=Resources.CutVector_I;
        map[ParameterTypeEnum.CUT_VECTOR_J]=Resources.CutVector_J;
        map[ParameterTypeEnum.CUT_VECTOR_K]=Resources.CutVector_K;

        map[ParameterTypeEnum.MODE]=Resources.Mode;
        map[ParameterTypeEnum.FOUR_AXIS_SCANNING]=Resources.FourAxisScanning;
        map[ParameterTypeEnum.PATH_DENSITY]=Resources.PathDensity;
        map[ParameterTypeEnum.SELECT_CENTER]=Resources.SelectCenter;
        map[ParameterTypeEnum.RINGS]=Resources.Rings;
        map[ParameterTypeEnum.FIRST_DIAMETER]=Resources.FirstDiameter;
        map[ParameterTypeEnum.FIRST_DIAMETER_OFFSET]=Resources.FirstDiameterOffset;
        map[ParameterTypeEnum.SKIP_RINGS]=Resources.SkipRings;
        map[ParameterTypeEnum.CURVE_TYPE]=Resources.CurveType;
        map[ParameterTypeEnum.SMOOTHING_CORNER_RADIUS]=Resources.SmoothingCornerRadius;

        map[ParameterTypeEnum.SHAPE_TYPE]=Resources.ShapeType;
        map[ParameterTypeEnum.READ_FILE_PRIOR_TO_EXECUTION]=Resources.ReadFilePriorToExecution;
        // The four-axis path type reuses the Path_Type label, so it reads the same as PATH_TYPE. A
        // separate caption needs a separate resource string.
        map[ParameterTypeEnum.PATH_TYPE_4_AXIS]=Resources.Path_Type;
        map[ParameterTypeEnum.SPHERE_CENTER_X]=Resources.SphereCenterX;
        map[ParameterTypeEnum.SPHERE_CENTER_Y]=Resources.SphereCenterY;
        map[ParameterTypeEnum.SPHERE_CENTER_Z]=Resources.SphereCenterZ;
        // The four-axis wavelength reuses the Wavelength label, so it shows the same text as
        // WAVELENGTH.
        map[ParameterTypeEnum.WAVELENGTH_4_AXIS]=Resources.Wavelength;
        map[ParameterTypeEnum.NOMINAL_PATH]=Resources.NominalPath;
        map[ParameterTypeEnum.AUTO_WRIST]=Resources.AutoWrist;
    }
}
}
