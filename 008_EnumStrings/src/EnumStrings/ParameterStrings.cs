/*
 * Records, for each ParameterTypeEnum member listed here, the fixed text that stands for it. The
 * pairs are written into map by the PopulateMap override. The base class TypeStringsTwoWay owns
 * map and decides when that method runs and how map is read. Callers reach the table through
 * Instance. The texts follow no single rule: most are the member name in capitals with
 * underscores, but some drop or add words, some use spaces and one keeps mixed case, so each
 * literal must be copied exactly.
 */
using EnumTypes;

namespace EnumStrings
{
    /// <summary>
    /// Closes TypeStringsTwoWay over ParameterTypeEnum and adds nothing beyond Instance and the
    /// PopulateMap override, so every lookup method callers use comes from the base class.
    /// </summary>
    public class ParameterStrings : TypeStringsTwoWay<ParameterTypeEnum>
    {
        /// <summary>
        /// Set once by the static initializer and never reassigned, so callers share this object.
        /// The class declares no constructor, so the implicit public parameterless one still lets
        /// other code create separate instances.
        /// </summary>
        public static readonly ParameterStrings Instance = new ParameterStrings();

        /// <summary>
        /// Each Add call pairs one member with a literal written out in full, not built from the
        /// member name. Turning Pascal case into capitals with underscores would give SNAP_TYPE for
        /// SnapType, yet the stored text is SNAP, so edits must change the literal rather than rely
        /// on a naming rule. A ParameterTypeEnum member gets no entry in this map until a line for
        /// it is added here.
        /// </summary>
        protected override void PopulateMap()
        {
            // The text spells out VOID_DETECTION in full, while the member name shortens the
            // second word to Detect.
            map.Add(ParameterTypeEnum.VoidDetect, "VOID_DETECTION");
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
            // SnapType drops its Type suffix and is stored as just SNAP; compare ThicknessType
            // above, whose text keeps it as THICKNESS_TYPE.
            map.Add(ParameterTypeEnum.SnapType, "SNAP");
            // The Edge suffix of the member name moves to the front of the text. ThicknessTypeEdge
            // becomes EDGE_THICKNESS_TYPE and ThicknessEdge becomes EDGE_THICKNESS, which keeps
            // them apart from THICKNESS_TYPE and THICKNESS above.
            map.Add(ParameterTypeEnum.ThicknessTypeEdge, "EDGE_THICKNESS_TYPE");
            map.Add(ParameterTypeEnum.ThicknessEdge, "EDGE_THICKNESS");
            map.Add(ParameterTypeEnum.MeasureOrder, "MEASURE_ORDER");
            map.Add(ParameterTypeEnum.BoundaryOffset, "BOUNDARY_OFFSET");
            map.Add(ParameterTypeEnum.UseBoundaryOffset, "USE_BOUNDARY_OFFSET");
            // ON_HIT_ERROR is its own entry, separate from ON_HIT_TRIGGER_ERROR for
            // OnHitTriggerError further down.
            map.Add(ParameterTypeEnum.OnHitError, "ON_HIT_ERROR");
            map.Add(ParameterTypeEnum.Increment, "INCREMENT");
            map.Add(ParameterTypeEnum.Width, "WIDTH");
            map.Add(ParameterTypeEnum.Length, "LENGTH");
            map.Add(ParameterTypeEnum.InnerRadius, "INNER_RADIUS");
            map.Add(ParameterTypeEnum.OuterRadius, "OUTER_RADIUS");
            // HITS is a separate entry from SAMPLE_HITS, INIT_SAMPLE_HITS, HITS_PER_ROW and the
            // other texts ending in HITS. Each of those members has its own full text.
            map.Add(ParameterTypeEnum.Hits, "HITS");
            map.Add(ParameterTypeEnum.NominalsMode, "NOMINALS_MODE");
            map.Add(ParameterTypeEnum.Form, "FORM");
            map.Add(ParameterTypeEnum.FormTolerance, "FORM_TOLERANCE");
            map.Add(ParameterTypeEnum.SurfaceType, "SURFACE_TYPE");
            map.Add(ParameterTypeEnum.Override, "OVERRIDE");
            map.Add(ParameterTypeEnum.PointDensity, "POINT_DENSITY");
            map.Add(ParameterTypeEnum.Wavelength,"WAVELENGTH");
            map.Add(ParameterTypeEnum.HitsPerRow,"HITS_PER_ROW");
            // ROWS here and NUMBER_ROWS for NumberRows further down are two entries with different
            // texts.
            map.Add(ParameterTypeEnum.Rows,"ROWS");
            map.Add(ParameterTypeEnum.ScanSpeed,"SCAN_SPEED");
            map.Add(ParameterTypeEnum.Acceleration,"ACCELERATION");
            map.Add(ParameterTypeEnum.OffsetForce,"OFFSET_FORCE");
            map.Add(ParameterTypeEnum.Filter, "FILTER");
            map.Add(ParameterTypeEnum.Outlier, "OUTLIER");
            map.Add(ParameterTypeEnum.PathType, "PATH_TYPE");
            map.Add(ParameterTypeEnum.DefaultPath,"DEFAULT_PATH");
            // The PERIMETER_ entries carry the full prefix in the text, matching their member
            // names word for word.
            map.Add(ParameterTypeEnum.PerimeterCadTolerance,"PERIMETER_CAD_TOLERANCE");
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
            // UseTheoretical gains a trailing S in its text, USE_THEORETICALS.
            map.Add(ParameterTypeEnum.UseTheoretical,"USE_THEORETICALS");
            map.Add(ParameterTypeEnum.EndingOffset,"ENDING_OFFSET");
            map.Add(ParameterTypeEnum.Levels,"LEVELS");
            // PreProbeCylinder is written PREPROBE_CYLINDER: the capital P inside the member name
            // gets no underscore before it.
            map.Add(ParameterTypeEnum.PreProbeCylinder,"PREPROBE_CYLINDER");
            map.Add(ParameterTypeEnum.ThreadedHole,"THREADED_HOLE");
            map.Add(ParameterTypeEnum.UseGageScanFilter,"USE_GAGE_SCAN_FILTER");
            map.Add(ParameterTypeEnum.FindNadir,"FIND_NADIR");
            map.Add(ParameterTypeEnum.NumberRows,"NUMBER_ROWS");
            map.Add(ParameterTypeEnum.AvoidanceMove, "AVOIDANCE_MOVE");
            map.Add(ParameterTypeEnum.AvoidanceMoveDirection, "AVOIDANCE_MOVE_DIRECTION");
            map.Add(ParameterTypeEnum.AvoidanceMoveDistance, "AVOIDANCE_MOVE_DISTANCE_BEFORE");
            map.Add(ParameterTypeEnum.AvoidanceMoveDistanceBefore, "AVOIDANCE_MOVE_DISTANCE_BEFORE");
            map.Add(ParameterTypeEnum.AvoidanceMoveDistanceAfter, "AVOIDANCE_MOVE_DISTANCE_AFTER");
            map.Add(ParameterTypeEnum.ReadPosition, "READ_POSITION");
            map.Add(ParameterTypeEnum.SelectFirstPoint, "SELECT_FIRST_POINT");
            map.Add(ParameterTypeEnum.SelectLastPoint, "SELECT_LAST_POINT");
            // The selection texts differ from their member names. SelectionByTotalHits is
            // SELECT_BY_TOTAL_NHITS, SelectEveryNPoint is SELECT_EVERY_NPOINTS with a plural, and
            // SelectTotalHitNumber below is SELECT_TOTAL_NHITS. In each of these, N is joined to
            // the word that follows it.
            map.Add(ParameterTypeEnum.SelectionByTotalHits, "SELECT_BY_TOTAL_NHITS");
            map.Add(ParameterTypeEnum.SelectEveryNPoint, "SELECT_EVERY_NPOINTS");
            map.Add(ParameterTypeEnum.SelectTotalHitNumber, "SELECT_TOTAL_NHITS");
            map.Add(ParameterTypeEnum.UseMinMaxFit, "USE_MIN_MAX_FIT");
            map.Add(ParameterTypeEnum.Clockwise, "CLOCKWISE");
            map.Add(ParameterTypeEnum.Prehit, "PREHIT");
            map.Add(ParameterTypeEnum.Retract, "RETRACT");
            // CheckDistance is written as one word, CHECKDISTANCE, with no underscore;
            // CENTERINGTYPE for CenteringType below is written the same way.
            map.Add(ParameterTypeEnum.CheckDistance,"CHECKDISTANCE");
            
            map.Add(ParameterTypeEnum.CenteringType, "CENTERINGTYPE");
            // The I, J and K cut vector components are three separate entries, each with its own
            // member and a text that differs only in the final letter.
            map.Add(ParameterTypeEnum.CutVectorI, "CUTVECTOR_I");
            map.Add(ParameterTypeEnum.CutVectorJ, "CUTVECTOR_J");
            map.Add(ParameterTypeEnum.CutVectorK, "CUTVECTOR_K");
            
            map.Add(ParameterTypeEnum.Mode, "MODE");
            // From here through READ FILE PRIOR TO EXECUTION, the texts separate words with spaces
            // instead of underscores. This one also begins with a digit and contains a hyphen, and
            // each must be reproduced character for character, spaces included.
            map.Add(ParameterTypeEnum.FourAxisScanning, "4-AXIS SCANNING");     
            map.Add(ParameterTypeEnum.PathDensity, "PATH DENSITY");
            map.Add(ParameterTypeEnum.SelectCenter, "SELECT CENTER");
            map.Add(ParameterTypeEnum.Rings, "RINGS");
            map.Add(ParameterTypeEnum.FirstDiameter, "FIRST DIAMETER");
            map.Add(ParameterTypeEnum.FirstDiameterOffset, "FIRST DIAMETER OFFSET");
            map.Add(ParameterTypeEnum.SkipRings, "SKIP RINGS");
            map.Add(ParameterTypeEnum.CurveType, "CURVE TYPE");
            map.Add(ParameterTypeEnum.SmoothingCornerRadius, "SMOOTHING CORNER RADIUS");
            // ShapeTeachType drops the word Teach and is stored as SHAPE TYPE, with a space. It is
            // separate from SHAPE, SURFACE_TYPE and SEARCH_SHAPE.
            map.Add(ParameterTypeEnum.ShapeTeachType, "SHAPE TYPE");
            map.Add(ParameterTypeEnum.ReadFilePriorToExecution, "READ FILE PRIOR TO EXECUTION");

            // Underscores resume here. PATH_TYPE_EXTENDED extends the PATH_TYPE text used for
            // PathType.
            map.Add(ParameterTypeEnum.PathTypeExtended, "PATH_TYPE_EXTENDED");
            
            // The sphere centre entries use spaces, one entry per axis. The FEATURE_SCAN_TEMPLATE
            // X, Y and Z offset entries further down use underscores instead.
            map.Add(ParameterTypeEnum.SphereCenterX, "SPHERE CENTER X");
            map.Add(ParameterTypeEnum.SphereCenterY, "SPHERE CENTER Y");
            map.Add(ParameterTypeEnum.SphereCenterZ, "SPHERE CENTER Z");
            
            map.Add(ParameterTypeEnum.WavelengthPlane, "WAVELENGTH");
            
            // NOMINALPATH and AUTOWRIST join their words with no separator at all.
            map.Add(ParameterTypeEnum.NominalPath,"NOMINALPATH");
            map.Add(ParameterTypeEnum.AutoWrist,"AUTOWRIST");

            // This is the only text in the table not written in capitals: it repeats the member
            // name UseGlobalParameters exactly, so any case-sensitive comparison needs this exact
            // casing.
            map.Add(ParameterTypeEnum.UseGlobalParameters,"UseGlobalParameters");

            // The other parameters of the strategy editor, written under their names in capitals.
            map.Add(ParameterTypeEnum.OnErrorReadPosition, "ON_ERROR_READ_POSITION");
            // GLOBAL is a separate entry from UseGlobalParameters above; the Global member and its
            // text differ only in case.
            map.Add(ParameterTypeEnum.Global, "GLOBAL");
            map.Add(ParameterTypeEnum.ScanParameters, "SCAN_PARAMETERS");
            // Members already named in capitals, such as ALIGN, ALIGNMENT and AVOIDANCEMODE, map
            // to texts identical to their names, with no underscores added.
            map.Add(ParameterTypeEnum.ALIGN, "ALIGN");
            map.Add(ParameterTypeEnum.ALIGNMENT, "ALIGNMENT");
            map.Add(ParameterTypeEnum.AVOIDANCEMODE, "AVOIDANCEMODE");
            map.Add(ParameterTypeEnum.AdaptivePoints, "ADAPTIVE_POINTS");
            map.Add(ParameterTypeEnum.AdditionalPoints, "ADDITIONAL_POINTS");
            map.Add(ParameterTypeEnum.AdvanceDistance, "ADVANCE_DISTANCE");
            map.Add(ParameterTypeEnum.AdvanceSpeed, "ADVANCE_SPEED");
            map.Add(ParameterTypeEnum.AdvancedThreadPatternEnabled, "ADVANCED_THREAD_PATTERN_ENABLED");
            map.Add(ParameterTypeEnum.AllowedProbingDistance, "ALLOWED_PROBING_DISTANCE");
            map.Add(ParameterTypeEnum.AllowedSamplingDeviation, "ALLOWED_SAMPLING_DEVIATION");
            map.Add(ParameterTypeEnum.AlongFeature, "ALONG_FEATURE");
            map.Add(ParameterTypeEnum.AlongPlaneVector, "ALONG_PLANE_VECTOR");
            map.Add(ParameterTypeEnum.ApproachDistance, "APPROACH_DISTANCE");
            map.Add(ParameterTypeEnum.Attribute, "ATTRIBUTE");
            map.Add(ParameterTypeEnum.AutoPerimeterPathType, "AUTO_PERIMETER_PATH_TYPE");
            // AvoidanceType is split into AVOIDANCE_TYPE, while AVOIDANCEMODE above stays joined
            // because its member name is already in capitals.
            map.Add(ParameterTypeEnum.AvoidanceType, "AVOIDANCE_TYPE");
            map.Add(ParameterTypeEnum.BLINDSPEED, "BLINDSPEED");
            map.Add(ParameterTypeEnum.BestFitAlgorithm, "BEST_FIT_ALGORITHM");
            map.Add(ParameterTypeEnum.BetweenOffsetBetweenHeight, "BETWEEN_OFFSET_BETWEEN_HEIGHT");
            map.Add(ParameterTypeEnum.BetweenOffsetBetweenUseHeight, "BETWEEN_OFFSET_BETWEEN_USE_HEIGHT");
            map.Add(ParameterTypeEnum.BiasPercent, "BIAS_PERCENT");
            map.Add(ParameterTypeEnum.Bisector, "BISECTOR");
            map.Add(ParameterTypeEnum.BoundaryProbingDirection, "BOUNDARY_PROBING_DIRECTION");
            map.Add(ParameterTypeEnum.BoundarySurfaceBoundary, "BOUNDARY_SURFACE_BOUNDARY");
            map.Add(ParameterTypeEnum.BoxSearchLength, "BOX_SEARCH_LENGTH");
            map.Add(ParameterTypeEnum.CENTERMODE, "CENTERMODE");
            // The CLOSEPOINT group follows the same rule. Capital member names such as
            // CLOSEPOINTTYPEPLANECIRCLE are stored unchanged, so no underscores split the
            // run-together words.
            map.Add(ParameterTypeEnum.CLOSEPOINT, "CLOSEPOINT");
            map.Add(ParameterTypeEnum.CLOSEPOINTTYPE, "CLOSEPOINTTYPE");
            map.Add(ParameterTypeEnum.CLOSEPOINTTYPEPLANECIRCLE, "CLOSEPOINTTYPEPLANECIRCLE");
            map.Add(ParameterTypeEnum.CLOSEPOINTTYPESLOT, "CLOSEPOINTTYPESLOT");
            map.Add(ParameterTypeEnum.ChooseDifferentStrategy, "CHOOSE_DIFFERENT_STRATEGY");
            map.Add(ParameterTypeEnum.ColumnSlotAcceleration, "COLUMN_SLOT_ACCELERATION");
            map.Add(ParameterTypeEnum.ColumnSlotNumberOfHits, "COLUMN_SLOT_NUMBER_OF_HITS");
            map.Add(ParameterTypeEnum.ColumnSlotPointDensity, "COLUMN_SLOT_POINT_DENSITY");
            map.Add(ParameterTypeEnum.ColumnSlotScanSpeed, "COLUMN_SLOT_SCAN_SPEED");
            map.Add(ParameterTypeEnum.CornerDeviation, "CORNER_DEVIATION");
            map.Add(ParameterTypeEnum.CurrentStartingAngle, "CURRENT_STARTING_ANGLE");
            map.Add(ParameterTypeEnum.DECELERATION, "DECELERATION");
            map.Add(ParameterTypeEnum.DESCRIPTORMASTERS, "DESCRIPTORMASTERS");
            map.Add(ParameterTypeEnum.DistancePercent, "DISTANCE_PERCENT");
            map.Add(ParameterTypeEnum.DistributionPointSetting, "DISTRIBUTION_POINT_SETTING");
            map.Add(ParameterTypeEnum.DistributionRegion, "DISTRIBUTION_REGION");
            map.Add(ParameterTypeEnum.EnablePathMultiplier, "ENABLE_PATH_MULTIPLIER");
            // EndMeas keeps its shortened second word in the text, END_MEAS.
            map.Add(ParameterTypeEnum.EndMeas, "END_MEAS");
            map.Add(ParameterTypeEnum.EndPointOffsetReq, "END_POINT_OFFSET_REQ");
            map.Add(ParameterTypeEnum.EndingSpiralDepth, "ENDING_SPIRAL_DEPTH");
            map.Add(ParameterTypeEnum.Endpoints, "ENDPOINTS");
            map.Add(ParameterTypeEnum.EndpointsInPerimeterPath, "ENDPOINTS_IN_PERIMETER_PATH");
            map.Add(ParameterTypeEnum.ExtendedTravel, "EXTENDED_TRAVEL");
            map.Add(ParameterTypeEnum.Extent, "EXTENT");
            // FILTERSIGMA and FILTERTYPE are separate from FILTER near the top; their joined
            // capitals come straight from the member names.
            map.Add(ParameterTypeEnum.FILTERSIGMA, "FILTERSIGMA");
            map.Add(ParameterTypeEnum.FILTERTYPE, "FILTERTYPE");
            map.Add(ParameterTypeEnum.FINISH, "FINISH");
            map.Add(ParameterTypeEnum.FIT, "FIT");
            // FeatureScanAccel and FeatureScanSpeed share the FEATURE_SCAN prefix with the
            // template entries below, and the shortened ACCEL is kept as written.
            map.Add(ParameterTypeEnum.FeatureScanAccel, "FEATURE_SCAN_ACCEL");
            map.Add(ParameterTypeEnum.FeatureScanSpeed, "FEATURE_SCAN_SPEED");
            map.Add(ParameterTypeEnum.FeatureScanTemplatePath, "FEATURE_SCAN_TEMPLATE_PATH");
            map.Add(ParameterTypeEnum.FeatureScanTemplateRotation, "FEATURE_SCAN_TEMPLATE_ROTATION");
            map.Add(ParameterTypeEnum.FeatureScanTemplateStandoff, "FEATURE_SCAN_TEMPLATE_STANDOFF");
            map.Add(ParameterTypeEnum.FeatureScanTemplateXOffset, "FEATURE_SCAN_TEMPLATE_X_OFFSET");
            map.Add(ParameterTypeEnum.FeatureScanTemplateYOffset, "FEATURE_SCAN_TEMPLATE_Y_OFFSET");
            map.Add(ParameterTypeEnum.FeatureScanTemplateZOffset, "FEATURE_SCAN_TEMPLATE_Z_OFFSET");
            map.Add(ParameterTypeEnum.Fillets, "FILLETS");
            map.Add(ParameterTypeEnum.FitAlgorithm, "FIT_ALGORITHM");
            map.Add(ParameterTypeEnum.FrictionRetract, "FRICTION_RETRACT");
            map.Add(ParameterTypeEnum.FrictionRetractStep, "FRICTION_RETRACT_STEP");
            map.Add(ParameterTypeEnum.HorizontalMultiplier, "HORIZONTAL_MULTIPLIER");
            map.Add(ParameterTypeEnum.HowDeep, "HOW_DEEP");
            map.Add(ParameterTypeEnum.InteriorScanLines, "INTERIOR_SCAN_LINES");
            map.Add(ParameterTypeEnum.IntermediatePointRotation, "INTERMEDIATE_POINT_ROTATION");
            map.Add(ParameterTypeEnum.LinearDensity, "LINEAR_DENSITY");
            map.Add(ParameterTypeEnum.MEASUREDIMENSIONS, "MEASUREDIMENSIONS");
            map.Add(ParameterTypeEnum.MEASUREDIRECTION, "MEASUREDIRECTION");
            map.Add(ParameterTypeEnum.MOVETYPE, "MOVETYPE");
            map.Add(ParameterTypeEnum.MaxConsecutiveCalculatorErrors, "MAX_CONSECUTIVE_CALCULATOR_ERRORS");
            map.Add(ParameterTypeEnum.MinSamplingInterval, "MIN_SAMPLING_INTERVAL");
            map.Add(ParameterTypeEnum.MinSamplingSpeed, "MIN_SAMPLING_SPEED");
            map.Add(ParameterTypeEnum.MinimumAngularSpacing, "MINIMUM_ANGULAR_SPACING");
            map.Add(ParameterTypeEnum.Multiplier, "MULTIPLIER");
            map.Add(ParameterTypeEnum.NORMALBASIS, "NORMALBASIS");
            // NomoreOrMore becomes NOMORE_OR_MORE: the lower-case more inside Nomore gets no
            // underscore, so the text has three words, not four.
            map.Add(ParameterTypeEnum.NomoreOrMore, "NOMORE_OR_MORE");
            map.Add(ParameterTypeEnum.NumTactilePoints, "NUM_TACTILE_POINTS");
            map.Add(ParameterTypeEnum.NumberOfInitialHits, "NUMBER_OF_INITIAL_HITS");
            map.Add(ParameterTypeEnum.OVERTHROWDISTANCE, "OVERTHROWDISTANCE");
            map.Add(ParameterTypeEnum.OVERTRAVEL, "OVERTRAVEL");
            map.Add(ParameterTypeEnum.OnHitTriggerError, "ON_HIT_TRIGGER_ERROR");
            map.Add(ParameterTypeEnum.OpenCavityPlaneProbeRadius, "OPEN_CAVITY_PLANE_PROBE_RADIUS");
            map.Add(ParameterTypeEnum.PATCHFITMODE, "PATCHFITMODE");
            map.Add(ParameterTypeEnum.PERSPACING, "PERSPACING");
            map.Add(ParameterTypeEnum.PadWidth, "PAD_WIDTH");
            map.Add(ParameterTypeEnum.Penetration, "PENETRATION");
            map.Add(ParameterTypeEnum.Perimeter, "PERIMETER");
            map.Add(ParameterTypeEnum.PerimeterPath, "PERIMETER_PATH");
            map.Add(ParameterTypeEnum.PerimeterPathType, "PERIMETER_PATH_TYPE");
            map.Add(ParameterTypeEnum.PlaneProbeLength, "PLANE_PROBE_LENGTH");
            map.Add(ParameterTypeEnum.PrehitDistance, "PREHIT_DISTANCE");
            map.Add(ParameterTypeEnum.ProbeAdditionalSecondaryHitsPlane, "PROBE_ADDITIONAL_SECONDARY_HITS_PLANE");
            map.Add(ParameterTypeEnum.ProbeBeginningPoints, "PROBE_BEGINNING_POINTS");
            map.Add(ParameterTypeEnum.ProbeEndPoints, "PROBE_END_POINTS");
            map.Add(ParameterTypeEnum.ProbeFinishPath, "PROBE_FINISH_PATH");
            map.Add(ParameterTypeEnum.ProbeNearFar, "PROBE_NEAR_FAR");
            map.Add(ParameterTypeEnum.ProbePlane, "PROBE_PLANE");
            // PROBE_SHIFT separates the two words, while UseProbeShiftHits below is written
            // USE_PROBESHIFT_HITS with them joined. The two texts do not share a common piece.
            map.Add(ParameterTypeEnum.ProbeShift, "PROBE_SHIFT");
            map.Add(ParameterTypeEnum.RADIUSBASIS, "RADIUSBASIS");
            map.Add(ParameterTypeEnum.RadialAngleIncrement, "RADIAL_ANGLE_INCREMENT");
            map.Add(ParameterTypeEnum.RadialProbeLength, "RADIAL_PROBE_LENGTH");
            map.Add(ParameterTypeEnum.Range, "RANGE");
            map.Add(ParameterTypeEnum.RestartAtSafetyPlane, "RESTART_AT_SAFETY_PLANE");
            map.Add(ParameterTypeEnum.RetreatDistance, "RETREAT_DISTANCE");
            map.Add(ParameterTypeEnum.RetreatSpeed, "RETREAT_SPEED");
            // SCANTYPECIRCULAR keeps its words joined, unlike SCAN_TYPE for ScanType above.
            map.Add(ParameterTypeEnum.SCANTYPECIRCULAR, "SCANTYPECIRCULAR");
            map.Add(ParameterTypeEnum.SLOTPATH, "SLOTPATH");
            map.Add(ParameterTypeEnum.SLOTTYPE, "SLOTTYPE");
            map.Add(ParameterTypeEnum.SamplingDistribution, "SAMPLING_DISTRIBUTION");
            map.Add(ParameterTypeEnum.ScanAllThreadsInOneBand, "SCAN_ALL_THREADS_IN_ONE_BAND");
            map.Add(ParameterTypeEnum.ScanLogScale, "SCAN_LOG_SCALE");
            map.Add(ParameterTypeEnum.ScanTravelLimit, "SCAN_TRAVEL_LIMIT");
            map.Add(ParameterTypeEnum.SearchPlaneBoundary, "SEARCH_PLANE_BOUNDARY");
            map.Add(ParameterTypeEnum.SearchRadius, "SEARCH_RADIUS");
            map.Add(ParameterTypeEnum.SearchShape, "SEARCH_SHAPE");
            map.Add(ParameterTypeEnum.SearchSpeed, "SEARCH_SPEED");
            map.Add(ParameterTypeEnum.Shape, "SHAPE");
            map.Add(ParameterTypeEnum.SpiralScanStep, "SPIRAL_SCAN_STEP");
            // The capital O in StandOff splits the text into STAND_OFF, while
            // FEATURE_SCAN_TEMPLATE_STANDOFF above keeps the word joined.
            map.Add(ParameterTypeEnum.StandOff, "STAND_OFF");
            map.Add(ParameterTypeEnum.StartingSpiralDepth, "STARTING_SPIRAL_DEPTH");
            map.Add(ParameterTypeEnum.SurfaceDataType, "SURFACE_DATA_TYPE");
            map.Add(ParameterTypeEnum.SurfacePacket, "SURFACE_PACKET");
            map.Add(ParameterTypeEnum.TactipClearancePlane, "TACTIP_CLEARANCE_PLANE");
            map.Add(ParameterTypeEnum.ThicknessBias, "THICKNESS_BIAS");
            map.Add(ParameterTypeEnum.ThreadDirection, "THREAD_DIRECTION");
            map.Add(ParameterTypeEnum.TouchForce, "TOUCH_FORCE");
            map.Add(ParameterTypeEnum.TravelSafetyDistance, "TRAVEL_SAFETY_DISTANCE");
            map.Add(ParameterTypeEnum.TravelSpeed, "TRAVEL_SPEED");
            map.Add(ParameterTypeEnum.Use3DAxesOrXyz, "USE_3D_AXES_OR_XYZ");
            map.Add(ParameterTypeEnum.UseAngularDistributionArrows, "USE_ANGULAR_DISTRIBUTION_ARROWS");
            map.Add(ParameterTypeEnum.UseAngularDistributionHits, "USE_ANGULAR_DISTRIBUTION_HITS");
            map.Add(ParameterTypeEnum.UseAutoPerimeterPath, "USE_AUTO_PERIMETER_PATH");
            map.Add(ParameterTypeEnum.UseDccAlignment, "USE_DCC_ALIGNMENT");
            map.Add(ParameterTypeEnum.UseDifferentStrategy, "USE_DIFFERENT_STRATEGY");
            map.Add(ParameterTypeEnum.UseEndPoint, "USE_END_POINT");
            map.Add(ParameterTypeEnum.UseFeatureScanTemplate, "USE_FEATURE_SCAN_TEMPLATE");
            map.Add(ParameterTypeEnum.UseFrictionCorrections, "USE_FRICTION_CORRECTIONS");
            map.Add(ParameterTypeEnum.UseLogScale, "USE_LOG_SCALE");
            map.Add(ParameterTypeEnum.UsePointDensity, "USE_POINT_DENSITY");
            map.Add(ParameterTypeEnum.UseProbeShiftHits, "USE_PROBESHIFT_HITS");
            map.Add(ParameterTypeEnum.UseProbingPathLength, "USE_PROBING_PATH_LENGTH");
            // USE_SIMPLEAPPROACHRETRACT runs three words together after USE_, and
            // USE_WORKPLANE_PROBE_HITS_ONLY below joins WORKPLANE the same way.
            map.Add(ParameterTypeEnum.UseSimpleApproachRetract, "USE_SIMPLEAPPROACHRETRACT");
            map.Add(ParameterTypeEnum.UseSpeed, "USE_SPEED");
            map.Add(ParameterTypeEnum.UseStandardHits, "USE_STANDARD_HITS");
            map.Add(ParameterTypeEnum.UseStepLength, "USE_STEP_LENGTH");
            map.Add(ParameterTypeEnum.UseSurfaceData, "USE_SURFACE_DATA");
            map.Add(ParameterTypeEnum.UseWorkPlaneProbeHitsOnly, "USE_WORKPLANE_PROBE_HITS_ONLY");
            map.Add(ParameterTypeEnum.UserInput, "USER_INPUT");
            map.Add(ParameterTypeEnum.WhatAxisToSearch, "WHAT_AXIS_TO_SEARCH");
            map.Add(ParameterTypeEnum.WhatAxisToUse, "WHAT_AXIS_TO_USE");
            map.Add(ParameterTypeEnum.WhichPoint, "WHICH_POINT");
            map.Add(ParameterTypeEnum.XHits, "X_HITS");
            map.Add(ParameterTypeEnum.YHits, "Y_HITS");
            // This is the last pair written and the longest text in the table. It spells out every
            // word of the member name, including the NUMBER_OF that the earlier HITS_PER_LEVEL
            // entry lacks.
            map.Add(ParameterTypeEnum.StructuredCylinderNumberOfHitsPerLevel, "STRUCTURED_CYLINDER_NUMBER_OF_HITS_PER_LEVEL");
        }
    }
}
