using EnumTypes;

namespace EnumStrings
{
    public class ParameterStrings : TypeStringsTwoWay<ParameterTypeEnum>
    {
        /// <summary>
        /// Static field initialisation runs the base constructor, which presumably calls
        /// PopulateMap, so this map is built once per type load.
        /// </summary>
        public static readonly ParameterStrings Instance = new ParameterStrings();

        protected override void PopulateMap()
        {
            // Each key is the text written to strategy files. Changing one breaks reading files
            // saved with the old key.
            map.Add(ParameterTypeEnum.Void_Detection, "VOID_DETECTION");
            // Touch_Detection_Points is written as "INIT_SAMPLE_HITS" and
            // Touch_Detection_Compensation as "SAMPLE_HITS", so enum names and keys differ here.
            map.Add(ParameterTypeEnum.Touch_Detection_Points, "INIT_SAMPLE_HITS");
            map.Add(ParameterTypeEnum.Touch_Detection_Compensation, "SAMPLE_HITS" );
            map.Add(ParameterTypeEnum.Thickness_Type, "THICKNESS_TYPE");
            map.Add(ParameterTypeEnum.Thickness, "THICKNESS");
            map.Add(ParameterTypeEnum.Depth, "DEPTH");
            map.Add(ParameterTypeEnum.Spacer, "SPACER");
            map.Add(ParameterTypeEnum.Pattern, "PATTERN");
            map.Add(ParameterTypeEnum.Tolerance, "TOLERANCE");
            map.Add(ParameterTypeEnum.Pitch, "PITCH");
            map.Add(ParameterTypeEnum.CornerRadius, "CORNER_RADIUS");
            map.Add(ParameterTypeEnum.Indent, "INDENT");
            map.Add(ParameterTypeEnum.Indent1, "INDENT1");
            map.Add(ParameterTypeEnum.Indent2, "INDENT2");
            map.Add(ParameterTypeEnum.Indent3, "INDENT3");
            map.Add(ParameterTypeEnum.Snap, "SNAP");
            map.Add(ParameterTypeEnum.Edge_Thickness_Type, "EDGE_THICKNESS_TYPE");
            map.Add(ParameterTypeEnum.Edge_Thickness, "EDGE_THICKNESS");
            map.Add(ParameterTypeEnum.Measure_Order, "MEASURE_ORDER");
            map.Add(ParameterTypeEnum.Boundary_Offset, "BOUNDARY_OFFSET");
            map.Add(ParameterTypeEnum.Use_Boundary_Offset, "USE_BOUNDARY_OFFSET");
            map.Add(ParameterTypeEnum.OnHitError, "ON_HIT_ERROR");
            map.Add(ParameterTypeEnum.Increment, "INCREMENT");
            map.Add(ParameterTypeEnum.Width, "WIDTH");
            map.Add(ParameterTypeEnum.Length, "LENGTH");
            map.Add(ParameterTypeEnum.InnerRadius, "INNER_RADIUS");
            map.Add(ParameterTypeEnum.OuterRadius, "OUTER_RADIUS");
            map.Add(ParameterTypeEnum.Hits, "HITS");
            map.Add(ParameterTypeEnum.Nominals_Mode, "NOMINALS_MODE");
            map.Add(ParameterTypeEnum.Form, "FORM");
            map.Add(ParameterTypeEnum.Form_Tolerance, "FORM_TOLERANCE");
            map.Add(ParameterTypeEnum.Surface_Type, "SURFACE_TYPE");
            map.Add(ParameterTypeEnum.Override, "OVERRIDE");
            map.Add(ParameterTypeEnum.Point_Density, "POINT_DENSITY");
            // "WAVELENGTH" is added again below for SqueegieWavelength, so two enum values share
            // one key.
            map.Add(ParameterTypeEnum.Wavelength,"WAVELENGTH");
            map.Add(ParameterTypeEnum.Hits_Per_Row,"HITS_PER_ROW");
            map.Add(ParameterTypeEnum.Rows,"ROWS");
            map.Add(ParameterTypeEnum.Scan_Speed,"SCAN_SPEED");
            map.Add(ParameterTypeEnum.Acceleration,"ACCELERATION");
            map.Add(ParameterTypeEnum.Offset_Force,"OFFSET_FORCE");
            map.Add(ParameterTypeEnum.Filter, "FILTER");
            map.Add(ParameterTypeEnum.Outlier, "OUTLIER");
            map.Add(ParameterTypeEnum.Path_Type, "PATH_TYPE");
            map.Add(ParameterTypeEnum.Default_Path,"DEFAULT_PATH");
            map.Add(ParameterTypeEnum.Perimeter_CAD_Tolerance,"PERIMETER_CAD_TOLERANCE");
            // Perimeter_increment keeps its lower-case "i" in the enum name; the key is fully
            // upper case.
            map.Add(ParameterTypeEnum.Perimeter_increment,"PERIMETER_INCREMENT");
            map.Add(ParameterTypeEnum.Perimeter_Boundary_Type,"PERIMETER_BOUNDARY_TYPE");
            map.Add(ParameterTypeEnum.Perimeter_Jump_Hole_Flag,"PERIMETER_JUMP_HOLE_FLAG");
            map.Add(ParameterTypeEnum.Perimeter_Jump_Hole,"PERIMETER_JUMP_HOLE");
            map.Add(ParameterTypeEnum.Prehit_Retract,"PREHIT_RETRACT");
            map.Add(ParameterTypeEnum.Probing_Period, "PROBING_PERIOD");
            map.Add(ParameterTypeEnum.Direction,"DIRECTION");
            map.Add(ParameterTypeEnum.Start_Angle,"START_ANGLE");
            map.Add(ParameterTypeEnum.End_Angle,"END_ANGLE");
            map.Add(ParameterTypeEnum.Circular_Moves,"CIRCULAR_MOVES");
            map.Add(ParameterTypeEnum.Best_Fit_Math_Type,"BEST_FIT_MATH_TYPE");
            map.Add(ParameterTypeEnum.Perimeter_Offset,"PERIMETER_OFFSET");
            map.Add(ParameterTypeEnum.Use_Pin,"USE_PIN");
            map.Add(ParameterTypeEnum.Find_Hole,"FIND_HOLE");
            map.Add(ParameterTypeEnum.Location,"LOCATION");
            map.Add(ParameterTypeEnum.Location_Tolerance,"LOCATION_TOLERANCE");
            map.Add(ParameterTypeEnum.Scan_Type,"SCAN_TYPE");
            map.Add(ParameterTypeEnum.Undulations_Per_Revolution,"UNDULATIONS_PER_REVOLUTION");
            map.Add(ParameterTypeEnum.Control_Element,"CONTROL_ELEMENT");
            map.Add(ParameterTypeEnum.Compensation,"COMPENSATION");
            map.Add(ParameterTypeEnum.Measured_Angle,"MEASURED_ANGLE");
            map.Add(ParameterTypeEnum.Size,"SIZE");
            map.Add(ParameterTypeEnum.Size_Tolerance,"SIZE_TOLERANCE");
            map.Add(ParameterTypeEnum.Measure_Width,"MEASURE_WIDTH");
            map.Add(ParameterTypeEnum.Hits_Per_Side,"HITS_PER_SIDE");
            map.Add(ParameterTypeEnum.Hits_Per_Level,"HITS_PER_LEVEL");
            map.Add(ParameterTypeEnum.Use_Theoreticals,"USE_THEORETICALS");
            map.Add(ParameterTypeEnum.Ending_Offset,"ENDING_OFFSET");
            map.Add(ParameterTypeEnum.Levels,"LEVELS");
            map.Add(ParameterTypeEnum.Preprobe_Cylinder,"PREPROBE_CYLINDER");
            map.Add(ParameterTypeEnum.Threaded_Hole,"THREADED_HOLE");
            map.Add(ParameterTypeEnum.Use_Gage_Scan_Filter,"USE_GAGE_SCAN_FILTER");
            map.Add(ParameterTypeEnum.Find_Nadir,"FIND_NADIR");
            map.Add(ParameterTypeEnum.Number_Rows,"NUMBER_ROWS");
            map.Add(ParameterTypeEnum.Avoidance_Move, "AVOIDANCE_MOVE");
            map.Add(ParameterTypeEnum.Avoidance_Move_Direction, "AVOIDANCE_MOVE_DIRECTION");
            // Avoidance_Move_Distance and Avoidance_Move_Distance_Before share one key, so mapping
            // the key back to an enum can give only one of them.
            map.Add(ParameterTypeEnum.Avoidance_Move_Distance, "AVOIDANCE_MOVE_DISTANCE_BEFORE");
            map.Add(ParameterTypeEnum.Avoidance_Move_Distance_Before, "AVOIDANCE_MOVE_DISTANCE_BEFORE");
            map.Add(ParameterTypeEnum.Avoidance_Move_Distance_After, "AVOIDANCE_MOVE_DISTANCE_AFTER");
            // Read_Location is written as "READ_POSITION", not "READ_LOCATION".
            map.Add(ParameterTypeEnum.Read_Location, "READ_POSITION");
            map.Add(ParameterTypeEnum.Select_First_Point, "SELECT_FIRST_POINT");
            map.Add(ParameterTypeEnum.Select_Last_Point, "SELECT_LAST_POINT");
            map.Add(ParameterTypeEnum.Select_By_Total_NHits, "SELECT_BY_TOTAL_NHITS");
            map.Add(ParameterTypeEnum.Select_Every_NPoints, "SELECT_EVERY_NPOINTS");
            map.Add(ParameterTypeEnum.Select_Total_NHits, "SELECT_TOTAL_NHITS");
            map.Add(ParameterTypeEnum.UseMinMaxFit, "USE_MIN_MAX_FIT");
            map.Add(ParameterTypeEnum.Clockwise, "CLOCKWISE");
            map.Add(ParameterTypeEnum.PreHit, "PREHIT");
            map.Add(ParameterTypeEnum.Retract, "RETRACT");
            map.Add(ParameterTypeEnum.CheckDistance,"CHECKDISTANCE");
            
            map.Add(ParameterTypeEnum.CenteringType, "CENTERINGTYPE");
            map.Add(ParameterTypeEnum.CutVector_I, "CUTVECTOR_I");
            map.Add(ParameterTypeEnum.CutVector_J, "CUTVECTOR_J");
            map.Add(ParameterTypeEnum.CutVector_K, "CUTVECTOR_K");
            
            map.Add(ParameterTypeEnum.Mode, "MODE");
            // From here on several keys hold spaces or a hyphen instead of underscores, and they
            // must be matched exactly as written.
            map.Add(ParameterTypeEnum.FourAxisScannings, "4-AXIS SCANNING");     
            map.Add(ParameterTypeEnum.IRSSPathDensity, "PATH DENSITY");
            map.Add(ParameterTypeEnum.IRSSSelectCenter, "SELECT CENTER");
            map.Add(ParameterTypeEnum.IRSSRings, "RINGS");
            map.Add(ParameterTypeEnum.IRSSFirstDiameter, "FIRST DIAMETER");
            map.Add(ParameterTypeEnum.IRSSFirstDiameterOffset, "FIRST DIAMETER OFFSET");
            map.Add(ParameterTypeEnum.IRSSSkipRings, "SKIP RINGS");
            map.Add(ParameterTypeEnum.IRSSCurveType, "CURVE TYPE");
            map.Add(ParameterTypeEnum.IRSSSmoothingCornerRadius, "SMOOTHING CORNER RADIUS");
            map.Add(ParameterTypeEnum.IRSSShapeType, "SHAPE TYPE");
            // IRSSPathFilename is written as "READ FILE PRIOR TO EXECUTION", a key unlike its enum
            // name.
            map.Add(ParameterTypeEnum.IRSSPathFilename, "READ FILE PRIOR TO EXECUTION");

            map.Add(ParameterTypeEnum.Path_Type_Extended, "PATH_TYPE_EXTENDED");
            
            map.Add(ParameterTypeEnum.SphereCenterX, "SPHERE CENTER X");
            map.Add(ParameterTypeEnum.SphereCenterY, "SPHERE CENTER Y");
            map.Add(ParameterTypeEnum.SphereCenterZ, "SPHERE CENTER Z");
            
            // Repeats the "WAVELENGTH" key already used for Wavelength. Whether this throws or
            // overwrites depends on the map type. With an overwriting map, reading "WAVELENGTH"
            // back gives SqueegieWavelength.
            map.Add(ParameterTypeEnum.SqueegieWavelength, "WAVELENGTH");
            
            map.Add(ParameterTypeEnum.NominalPath,"NOMINALPATH");
            map.Add(ParameterTypeEnum.AutoWrist,"AUTOWRIST");

            // This key is mixed case, unlike the upper-case keys above.
            map.Add(ParameterTypeEnum.UseGlobalParameters,"UseGlobalParameters");
        }
    }
}
