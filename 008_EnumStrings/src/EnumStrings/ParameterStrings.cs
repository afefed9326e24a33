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
            map.Add(ParameterTypeEnum.VoidDetect, "VOID_DETECTION");
            // Touch_Detection_Points is written as "INIT_SAMPLE_HITS" and
            // Touch_Detection_Compensation as "SAMPLE_HITS", so enum names and keys differ here.
            map.Add(ParameterTypeEnum.InitSampleHits, "INIT_SAMPLE_HITS");
            map.Add(ParameterTypeEnum.SampleHits, "SAMPLE_HITS" );
            map.Add(ParameterTypeEnum.ThicknessType, "THICKNESS_TYPE");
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
            map.Add(ParameterTypeEnum.SnapType, "SNAP");
            map.Add(ParameterTypeEnum.ThicknessTypeEdge, "EDGE_THICKNESS_TYPE");
            map.Add(ParameterTypeEnum.ThicknessEdge, "EDGE_THICKNESS");
            map.Add(ParameterTypeEnum.MeasureOrder, "MEASURE_ORDER");
            map.Add(ParameterTypeEnum.BoundaryOffset, "BOUNDARY_OFFSET");
            map.Add(ParameterTypeEnum.UseBoundaryOffset, "USE_BOUNDARY_OFFSET");
            map.Add(ParameterTypeEnum.OnHitError, "ON_HIT_ERROR");
            map.Add(ParameterTypeEnum.Increment, "INCREMENT");
            map.Add(ParameterTypeEnum.Width, "WIDTH");
            map.Add(ParameterTypeEnum.Length, "LENGTH");
            map.Add(ParameterTypeEnum.InnerRadius, "INNER_RADIUS");
            map.Add(ParameterTypeEnum.OuterRadius, "OUTER_RADIUS");
            map.Add(ParameterTypeEnum.Hits, "HITS");
            map.Add(ParameterTypeEnum.NominalsMode, "NOMINALS_MODE");
            map.Add(ParameterTypeEnum.Form, "FORM");
            map.Add(ParameterTypeEnum.FormTolerance, "FORM_TOLERANCE");
            map.Add(ParameterTypeEnum.SurfaceType, "SURFACE_TYPE");
            map.Add(ParameterTypeEnum.Override, "OVERRIDE");
            map.Add(ParameterTypeEnum.PointDensity, "POINT_DENSITY");
            // "WAVELENGTH" is added again below for SqueegieWavelength, so two enum values share
            // one key.
            map.Add(ParameterTypeEnum.Wavelength,"WAVELENGTH");
            map.Add(ParameterTypeEnum.HitsPerRow,"HITS_PER_ROW");
            map.Add(ParameterTypeEnum.Rows,"ROWS");
            map.Add(ParameterTypeEnum.ScanSpeed,"SCAN_SPEED");
            map.Add(ParameterTypeEnum.Acceleration,"ACCELERATION");
            map.Add(ParameterTypeEnum.OffsetForce,"OFFSET_FORCE");
            map.Add(ParameterTypeEnum.Filter, "FILTER");
            map.Add(ParameterTypeEnum.Outlier, "OUTLIER");
            map.Add(ParameterTypeEnum.PathType, "PATH_TYPE");
            map.Add(ParameterTypeEnum.DefaultPath,"DEFAULT_PATH");
            map.Add(ParameterTypeEnum.PerimeterCadTolerance,"PERIMETER_CAD_TOLERANCE");
            // Perimeter_increment keeps its lower-case "i" in the enum name; the key is fully
            // upper case.
            map.Add(ParameterTypeEnum.PerimeterIncrement,"PERIMETER_INCREMENT");
            map.Add(ParameterTypeEnum.PerimeterBoundaryType,"PERIMETER_BOUNDARY_TYPE");
            map.Add(ParameterTypeEnum.PerimeterJumpHoleFlag,"PERIMETER_JUMP_HOLE_FLAG");
            map.Add(ParameterTypeEnum.PerimeterJumpHole,"PERIMETER_JUMP_HOLE");
            map.Add(ParameterTypeEnum.PrehitRetract,"PREHIT_RETRACT");
            map.Add(ParameterTypeEnum.ProbingPeriod, "PROBING_PERIOD");
            map.Add(ParameterTypeEnum.Direction,"DIRECTION");
            map.Add(ParameterTypeEnum.StartAngle,"START_ANGLE");
            map.Add(ParameterTypeEnum.EndAngle,"END_ANGLE");
            map.Add(ParameterTypeEnum.CircularMoves,"CIRCULAR_MOVES");
            map.Add(ParameterTypeEnum.BestFitMathType,"BEST_FIT_MATH_TYPE");
            map.Add(ParameterTypeEnum.PerimeterOffset,"PERIMETER_OFFSET");
            map.Add(ParameterTypeEnum.UsePin,"USE_PIN");
            map.Add(ParameterTypeEnum.FindHole,"FIND_HOLE");
            map.Add(ParameterTypeEnum.Location,"LOCATION");
            map.Add(ParameterTypeEnum.LocationTolerance,"LOCATION_TOLERANCE");
            map.Add(ParameterTypeEnum.ScanType,"SCAN_TYPE");
            map.Add(ParameterTypeEnum.UndulationsPerRevolution,"UNDULATIONS_PER_REVOLUTION");
            map.Add(ParameterTypeEnum.ControlElement,"CONTROL_ELEMENT");
            map.Add(ParameterTypeEnum.Compensation,"COMPENSATION");
            map.Add(ParameterTypeEnum.MeasuredAngle,"MEASURED_ANGLE");
            map.Add(ParameterTypeEnum.Size,"SIZE");
            map.Add(ParameterTypeEnum.SizeTolerance,"SIZE_TOLERANCE");
            map.Add(ParameterTypeEnum.MeasureWidth,"MEASURE_WIDTH");
            map.Add(ParameterTypeEnum.HitsPerSide,"HITS_PER_SIDE");
            map.Add(ParameterTypeEnum.HitsPerLevel,"HITS_PER_LEVEL");
            map.Add(ParameterTypeEnum.UseTheoretical,"USE_THEORETICALS");
            map.Add(ParameterTypeEnum.EndingOffset,"ENDING_OFFSET");
            map.Add(ParameterTypeEnum.Levels,"LEVELS");
            map.Add(ParameterTypeEnum.PreProbeCylinder,"PREPROBE_CYLINDER");
            map.Add(ParameterTypeEnum.ThreadedHole,"THREADED_HOLE");
            map.Add(ParameterTypeEnum.UseGageScanFilter,"USE_GAGE_SCAN_FILTER");
            map.Add(ParameterTypeEnum.FindNadir,"FIND_NADIR");
            map.Add(ParameterTypeEnum.NumberRows,"NUMBER_ROWS");
            map.Add(ParameterTypeEnum.AvoidanceMove, "AVOIDANCE_MOVE");
            map.Add(ParameterTypeEnum.AvoidanceMoveDirection, "AVOIDANCE_MOVE_DIRECTION");
            // Avoidance_Move_Distance and Avoidance_Move_Distance_Before share one key, so mapping
            // the key back to an enum can give only one of them.
            map.Add(ParameterTypeEnum.AvoidanceMoveDistance, "AVOIDANCE_MOVE_DISTANCE_BEFORE");
            map.Add(ParameterTypeEnum.AvoidanceMoveDistanceBefore, "AVOIDANCE_MOVE_DISTANCE_BEFORE");
            map.Add(ParameterTypeEnum.AvoidanceMoveDistanceAfter, "AVOIDANCE_MOVE_DISTANCE_AFTER");
            // Read_Location is written as "READ_POSITION", not "READ_LOCATION".
            map.Add(ParameterTypeEnum.ReadPosition, "READ_POSITION");
            map.Add(ParameterTypeEnum.SelectFirstPoint, "SELECT_FIRST_POINT");
            map.Add(ParameterTypeEnum.SelectLastPoint, "SELECT_LAST_POINT");
            map.Add(ParameterTypeEnum.SelectionByTotalHits, "SELECT_BY_TOTAL_NHITS");
            map.Add(ParameterTypeEnum.SelectEveryNPoint, "SELECT_EVERY_NPOINTS");
            map.Add(ParameterTypeEnum.SelectTotalHitNumber, "SELECT_TOTAL_NHITS");
            map.Add(ParameterTypeEnum.UseMinMaxFit, "USE_MIN_MAX_FIT");
            map.Add(ParameterTypeEnum.Clockwise, "CLOCKWISE");
            map.Add(ParameterTypeEnum.Prehit, "PREHIT");
            map.Add(ParameterTypeEnum.Retract, "RETRACT");
            map.Add(ParameterTypeEnum.CheckDistance,"CHECKDISTANCE");
            
            map.Add(ParameterTypeEnum.CenteringType, "CENTERINGTYPE");
            map.Add(ParameterTypeEnum.CutVectorI, "CUTVECTOR_I");
            map.Add(ParameterTypeEnum.CutVectorJ, "CUTVECTOR_J");
            map.Add(ParameterTypeEnum.CutVectorK, "CUTVECTOR_K");
            
            map.Add(ParameterTypeEnum.Mode, "MODE");
            // From here on several keys hold spaces or a hyphen instead of underscores, and they
            // must be matched exactly as written.
            map.Add(ParameterTypeEnum.FourAxisScanning, "4-AXIS SCANNING");     
            map.Add(ParameterTypeEnum.PathDensity, "PATH DENSITY");
            map.Add(ParameterTypeEnum.SelectCenter, "SELECT CENTER");
            map.Add(ParameterTypeEnum.Rings, "RINGS");
            map.Add(ParameterTypeEnum.FirstDiameter, "FIRST DIAMETER");
            map.Add(ParameterTypeEnum.FirstDiameterOffset, "FIRST DIAMETER OFFSET");
            map.Add(ParameterTypeEnum.SkipRings, "SKIP RINGS");
            map.Add(ParameterTypeEnum.CurveType, "CURVE TYPE");
            map.Add(ParameterTypeEnum.SmoothingCornerRadius, "SMOOTHING CORNER RADIUS");
            map.Add(ParameterTypeEnum.ShapeTeachType, "SHAPE TYPE");
            // IRSSPathFilename is written as "READ FILE PRIOR TO EXECUTION", a key unlike its enum
            // name.
            map.Add(ParameterTypeEnum.ReadFilePriorToExecution, "READ FILE PRIOR TO EXECUTION");

            map.Add(ParameterTypeEnum.PathTypeExtended, "PATH_TYPE_EXTENDED");
            
            map.Add(ParameterTypeEnum.SphereCenterX, "SPHERE CENTER X");
            map.Add(ParameterTypeEnum.SphereCenterY, "SPHERE CENTER Y");
            map.Add(ParameterTypeEnum.SphereCenterZ, "SPHERE CENTER Z");
            
            // Repeats the "WAVELENGTH" key already used for Wavelength. Whether this throws or
            // overwrites depends on the map type. With an overwriting map, reading "WAVELENGTH"
            // back gives SqueegieWavelength.
            map.Add(ParameterTypeEnum.WavelengthPlane, "WAVELENGTH");
            
            map.Add(ParameterTypeEnum.NominalPath,"NOMINALPATH");
            map.Add(ParameterTypeEnum.AutoWrist,"AUTOWRIST");

            // This key is mixed case, unlike the upper-case keys above.
            map.Add(ParameterTypeEnum.UseGlobalParameters,"UseGlobalParameters");
        }
    }
}
