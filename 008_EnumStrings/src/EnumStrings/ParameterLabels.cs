/*
 * Maps values of ParameterTypeEnum to display labels taken from the CommonResources resource
 * strings. The class specializes the generic TypeStrings base for this enum by overriding
 * PopulateMap, which fills the inherited map field with one key-to-label pair per listed value.
 * The public static Instance gives callers one shared object, so every reader of Instance sees the
 * same map contents. The mapping is not one-to-one. Several enum values are given the same
 * resource string, so label text alone does not always identify a single enum value.
 */
using CommonResources.Properties;
using EnumTypes;

namespace EnumStrings
{
/// <summary>
/// Supplies TypeStrings&lt;ParameterTypeEnum&gt; with its content by overriding PopulateMap. It
/// declares no lookup members of its own, so any reading of the labels goes through members
/// inherited from the base type.
/// </summary>
public class ParameterLabels : TypeStrings<ParameterTypeEnum>
{
    /// <summary>
    /// The static field initializer builds this object once, when the class is first initialized.
    /// Every caller that reads Instance gets that same object and therefore the same map. Other
    /// instances can still be created with new, because the class declares no constructor and so
    /// has a public parameterless one.
    /// </summary>
    public static ParameterLabels Instance = new ParameterLabels();

    /// <summary>
    /// Writes entries into the inherited map through its indexer; nothing is read back or returned.
    /// The map must already exist when this runs, because every line dereferences it. Each
    /// right-hand side is a Resources property read at the moment of assignment, so the map keeps
    /// the string that property returned then. A different value returned by the same property
    /// later is not reflected unless the map is filled again.
    /// </summary>
    override protected void PopulateMap()
    {
        // Entries are keyed by enum value. For example, after this method runs,
        // map[ParameterTypeEnum.Thickness] holds whatever Resources.Thickness returned when its
        // line executed, and the same holds for each pair below.
        map[ParameterTypeEnum.VoidDetect] = Resources.Void_Detection;
        map[ParameterTypeEnum.SnapType] = Resources.SnapType;
        map[ParameterTypeEnum.MeasureOrder] = Resources.Measure_Order;
        map[ParameterTypeEnum.ThicknessType] = Resources.Thickness_Type;
        map[ParameterTypeEnum.Thickness] = Resources.Thickness;
        map[ParameterTypeEnum.ThicknessTypeEdge] = Resources.Edge_Thickness_Type;
        map[ParameterTypeEnum.ThicknessEdge] = Resources.Edge_Thickness;
        map[ParameterTypeEnum.Spacer] = Resources.Spacer;
        map[ParameterTypeEnum.Pitch] = Resources.Pitch;
        map[ParameterTypeEnum.Depth] = Resources.Depth;
        map[ParameterTypeEnum.CornerRadius] = Resources.Corner_Radius;
        map[ParameterTypeEnum.Pattern] = Resources.Pattern_Type;
        map[ParameterTypeEnum.UseBoundaryOffset] = Resources.Use_Boundary_Offset;
        map[ParameterTypeEnum.BoundaryOffset] = Resources.Boundary_Offset;
        map[ParameterTypeEnum.Indent] = Resources.Indent;
        // Indent1 reuses the plain Indent string rather than a numbered one, while Indent2 and
        // Indent3 get their own resources. As a result, Indent and Indent1 display identical text.
        map[ParameterTypeEnum.Indent1] = Resources.Indent;
        map[ParameterTypeEnum.Indent2] = Resources.Indent_2;
        map[ParameterTypeEnum.Indent3] = Resources.Indent_3;
        map[ParameterTypeEnum.Tolerance] = Resources.Tolerance;
        map[ParameterTypeEnum.SampleHits] = Resources.SampleHits;
        map[ParameterTypeEnum.OnHitError] = Resources.On_Hit_Error;
        // OnHitTriggerError shares the On_Hit_Error string with OnHitError on the previous line,
        // which is another pair of keys that show the same label.
        map[ParameterTypeEnum.OnHitTriggerError] = Resources.On_Hit_Error;
        map[ParameterTypeEnum.InitSampleHits] = Resources.Init_Sample_Hits;
        map[ParameterTypeEnum.Increment] = Resources.Increment;
        map[ParameterTypeEnum.Width] = Resources.Width;
        map[ParameterTypeEnum.Length] = Resources.Length;
        map[ParameterTypeEnum.InnerRadius] = Resources.Inner_Radius;
        map[ParameterTypeEnum.OuterRadius] = Resources.Outer_Radius;
        map[ParameterTypeEnum.Hits] = Resources.Hits;
        map[ParameterTypeEnum.NominalsMode] = Resources.Nominals_Mode;
        map[ParameterTypeEnum.Form] = Resources.Form;
        map[ParameterTypeEnum.FormTolerance] = Resources.Form_Tolerance;
        map[ParameterTypeEnum.SurfaceType] = Resources.Surface_Type;
        map[ParameterTypeEnum.ScanParameters] = Resources.ScanParameters;
        map[ParameterTypeEnum.Override] = Resources.Override;
        map[ParameterTypeEnum.PointDensity] = Resources.Point_Density;
        map[ParameterTypeEnum.Wavelength] = Resources.Wavelength;
        map[ParameterTypeEnum.HitsPerRow] = Resources.Hits_Per_Row;
        map[ParameterTypeEnum.Rows] = Resources.Rows;
        map[ParameterTypeEnum.ScanSpeed] = Resources.Scan_Speed;
        map[ParameterTypeEnum.Acceleration] = Resources.Acceleration;
        map[ParameterTypeEnum.OffsetForce] = Resources.OffsetForce;
        map[ParameterTypeEnum.Filter] = Resources.Filter;
        map[ParameterTypeEnum.Outlier] = Resources.Outlier;

        // Each perimeter-related key in this group has its own resource string. The Path_Type
        // string given to PathType here is assigned again further down to PathTypeExtended.
        map[ParameterTypeEnum.PathType] = Resources.Path_Type;
        map[ParameterTypeEnum.DefaultPath] = Resources.Default_Path;
        map[ParameterTypeEnum.PerimeterCadTolerance] = Resources.Perimeter_Cad_Tolerance;
        map[ParameterTypeEnum.PerimeterIncrement] = Resources.Perimeter_Increment;
        map[ParameterTypeEnum.PerimeterBoundaryType] = Resources.Perimeter_Boundary_Type;
        map[ParameterTypeEnum.PerimeterJumpHoleFlag] = Resources.Perimeter_Jump_Hole_Flag;
        map[ParameterTypeEnum.PerimeterJumpHole] = Resources.Perimeter_Jump_Hole;
        map[ParameterTypeEnum.PrehitRetract] = Resources.Pre_Hit_Retract;
        map[ParameterTypeEnum.ProbingPeriod] = Resources.Probing_Period;
        map[ParameterTypeEnum.Direction] = Resources.Direction;
        map[ParameterTypeEnum.StartAngle] = Resources.StartAngle;
        map[ParameterTypeEnum.EndAngle] = Resources.EndAngle;
        map[ParameterTypeEnum.CircularMoves] = Resources.Circular_Moves;
        map[ParameterTypeEnum.BestFitMathType] = Resources.Best_Fit_Math_Type;
        map[ParameterTypeEnum.PerimeterOffset] = Resources.Perimeter_Offset;
        map[ParameterTypeEnum.UsePin] = Resources.Use_Pin;

        // LocationTolerance has a separate resource from the plain Tolerance key and from the
        // SizeTolerance and FormTolerance keys, so each tolerance label can be worded
        // independently.
        map[ParameterTypeEnum.FindHole] = Resources.Find_Hole;
        map[ParameterTypeEnum.Location] = Resources.Location;
        map[ParameterTypeEnum.LocationTolerance] = Resources.Location_Tolerance;

        // ScanType is a different key from SCANTYPECIRCULAR in the later block, and each has its
        // own resource string, so changing one label leaves the other as it is.
        map[ParameterTypeEnum.ScanType] = Resources.Scan_Type;
        map[ParameterTypeEnum.UndulationsPerRevolution] = Resources.Undulations_Per_Revolution;
        map[ParameterTypeEnum.ControlElement] = Resources.Control_Element;
        map[ParameterTypeEnum.Compensation] = Resources.Compensation;
        map[ParameterTypeEnum.MeasuredAngle] = Resources.Measured_Angle;
        map[ParameterTypeEnum.Size] = Resources.Size;
        map[ParameterTypeEnum.SizeTolerance] = Resources.Size_Tolerance;
        map[ParameterTypeEnum.MeasureWidth] = Resources.Measure_Width;
        map[ParameterTypeEnum.HitsPerSide] = Resources.Hits_Per_Side;
        map[ParameterTypeEnum.HitsPerLevel] = Resources.Hits_Per_Level;
        map[ParameterTypeEnum.UseTheoretical] = Resources.Use_Theoretical;
        map[ParameterTypeEnum.EndingOffset] = Resources.Ending_Offset;
        map[ParameterTypeEnum.Levels] = Resources.Levels;
        // PreProbeCylinder closes a group whose keys are each matched with a resource of a closely
        // corresponding name. This makes a missing or renamed resource easy to locate by the key's
        // name.
        map[ParameterTypeEnum.PreProbeCylinder] = Resources.Pre_Probe_Cylinder;

        map[ParameterTypeEnum.ThreadedHole] = Resources.Threaded_Hole;
        map[ParameterTypeEnum.UseGageScanFilter] = Resources.Use_Gage_Scan_Filter;

        map[ParameterTypeEnum.FindNadir] = Resources.Find_Nadir;
        // NumberRows takes Number_of_Rows, which is a different resource from the Rows string used
        // for the Rows key above. The two keys can therefore show different text.
        map[ParameterTypeEnum.NumberRows] = Resources.Number_of_Rows;

        // The Before and After distances have separate strings. The Before string is reused later
        // for the separate AvoidanceMoveDistance key, so that key reads the same as
        // AvoidanceMoveDistanceBefore.
        map[ParameterTypeEnum.AvoidanceMove]=Resources.Avoidance_Move;
        map[ParameterTypeEnum.AvoidanceMoveDirection]=Resources.Avoidance_Move_Direction;
        map[ParameterTypeEnum.AvoidanceMoveDistanceBefore]=Resources.Avoidance_Move_Distance_Before;
        map[ParameterTypeEnum.AvoidanceMoveDistanceAfter]=Resources.Avoidance_Move_Distance_After;
        // ReadPosition and the later OnErrorReadPosition key use different resources,
        // Read_Position and On_Error_Read_Position, so their labels are not shared.
        map[ParameterTypeEnum.ReadPosition]=Resources.Read_Position;

        // Resource names here do not always follow the enum names. For example,
        // SelectionByTotalHits takes Select_By_Total_Hits and SelectTotalHitNumber takes
        // Select_Total_NHits, so searching by one name will not find the other.
        map[ParameterTypeEnum.SelectFirstPoint]=Resources.Select_First_Point;
        map[ParameterTypeEnum.SelectLastPoint]=Resources.Select_Last_Point;
        map[ParameterTypeEnum.SelectionByTotalHits]=Resources.Select_By_Total_Hits;
        map[ParameterTypeEnum.SelectEveryNPoint]=Resources.Select_Every_NPoints;
        map[ParameterTypeEnum.SelectTotalHitNumber]=Resources.Select_Total_NHits;

        map[ParameterTypeEnum.UseMinMaxFit]=Resources.Use_Min_Max_Fit;
        // The Clockwise key maps to a resource property spelled ClockWise, which shows that
        // resource property casing need not match the enum member's casing.
        map[ParameterTypeEnum.Clockwise]=Resources.ClockWise;

        map[ParameterTypeEnum.Prehit]=Resources.Prehit;
        map[ParameterTypeEnum.Retract]=Resources.Retract;
        map[ParameterTypeEnum.CheckDistance]=Resources.CheckDistance;
        map[ParameterTypeEnum.CenteringType]=Resources.CenteringType;
        // The cut vector is spread over three keys, one per component I, J and K. Each component
        // has its own resource, so the three labels are set and changed separately.
        map[ParameterTypeEnum.CutVectorI]=Resources.CutVector_I;
        map[ParameterTypeEnum.CutVectorJ]=Resources.CutVector_J;
        map[ParameterTypeEnum.CutVectorK]=Resources.CutVector_K;

        map[ParameterTypeEnum.Mode]=Resources.Mode;
        map[ParameterTypeEnum.FourAxisScanning]=Resources.FourAxisScanning;
        map[ParameterTypeEnum.PathDensity]=Resources.PathDensity;
        map[ParameterTypeEnum.SelectCenter]=Resources.SelectCenter;
        map[ParameterTypeEnum.Rings]=Resources.Rings;
        map[ParameterTypeEnum.FirstDiameter]=Resources.FirstDiameter;
        map[ParameterTypeEnum.FirstDiameterOffset]=Resources.FirstDiameterOffset;
        map[ParameterTypeEnum.SkipRings]=Resources.SkipRings;
        map[ParameterTypeEnum.CurveType]=Resources.CurveType;
        map[ParameterTypeEnum.SmoothingCornerRadius]=Resources.SmoothingCornerRadius;

        // ShapeTeachType's label comes from the ShapeType resource, a case where the key name and
        // the resource name differ by more than formatting.
        map[ParameterTypeEnum.ShapeTeachType]=Resources.ShapeType;
        map[ParameterTypeEnum.ReadFilePriorToExecution]=Resources.ReadFilePriorToExecution;
        // PathTypeExtended reuses the Path_Type string assigned to PathType earlier, so both keys
        // display the same text even though they are distinct enum values.
        map[ParameterTypeEnum.PathTypeExtended]=Resources.Path_Type;
        map[ParameterTypeEnum.SphereCenterX]=Resources.SphereCenterX;
        map[ParameterTypeEnum.SphereCenterY]=Resources.SphereCenterY;
        map[ParameterTypeEnum.SphereCenterZ]=Resources.SphereCenterZ;
        // WavelengthPlane likewise takes the Wavelength string, so it reads the same as the
        // Wavelength key set in the first block.
        map[ParameterTypeEnum.WavelengthPlane]=Resources.Wavelength;
        map[ParameterTypeEnum.NominalPath]=Resources.NominalPath;
        map[ParameterTypeEnum.AutoWrist]=Resources.AutoWrist;

        // The other parameters of the strategy editor.
        map[ParameterTypeEnum.AvoidanceMoveDistance] = Resources.Avoidance_Move_Distance_Before;
        // The assignment just above gives AvoidanceMoveDistance the Avoidance_Move_Distance_Before
        // string rather than a resource of its own. Changing that resource therefore changes the
        // labels of both avoidance-distance keys.
        map[ParameterTypeEnum.OnErrorReadPosition] = Resources.On_Error_Read_Position;
        map[ParameterTypeEnum.Global] = Resources.Global;
        // ALIGN and ALIGNMENT are separate keys with separate resources. The all-capitals keys in
        // this block map to resources whose names keep the same letters in mixed case, for example
        // AVOIDANCEMODE to Avoidancemode.
        map[ParameterTypeEnum.ALIGN] = Resources.Align;
        map[ParameterTypeEnum.ALIGNMENT] = Resources.Alignment;
        map[ParameterTypeEnum.AVOIDANCEMODE] = Resources.Avoidancemode;
        map[ParameterTypeEnum.AdaptivePoints] = Resources.Adaptive_Points;
        map[ParameterTypeEnum.AdditionalPoints] = Resources.Additional_Points;
        map[ParameterTypeEnum.AdvanceDistance] = Resources.Advance_Distance;
        map[ParameterTypeEnum.AdvanceSpeed] = Resources.Advance_Speed;
        map[ParameterTypeEnum.AdvancedThreadPatternEnabled] = Resources.Advanced_Thread_Pattern_Enabled;
        map[ParameterTypeEnum.AllowedProbingDistance] = Resources.Allowed_Probing_Distance;
        map[ParameterTypeEnum.AllowedSamplingDeviation] = Resources.Allowed_Sampling_Deviation;
        map[ParameterTypeEnum.AlongFeature] = Resources.Along_Feature;
        map[ParameterTypeEnum.AlongPlaneVector] = Resources.Along_Plane_Vector;
        map[ParameterTypeEnum.ApproachDistance] = Resources.Approach_Distance;
        map[ParameterTypeEnum.Attribute] = Resources.Attribute;
        map[ParameterTypeEnum.AutoPerimeterPathType] = Resources.Auto_Perimeter_Path_Type;
        map[ParameterTypeEnum.AvoidanceType] = Resources.Avoidance_Type;
        // BLINDSPEED follows the same pattern as the other all-capitals keys. Its resource is
        // Blindspeed, with the same letters and only the casing changed.
        map[ParameterTypeEnum.BLINDSPEED] = Resources.Blindspeed;
        map[ParameterTypeEnum.BestFitAlgorithm] = Resources.Best_Fit_Algorithm;
        map[ParameterTypeEnum.BetweenOffsetBetweenHeight] = Resources.Between_Offset_Between_Height;
        map[ParameterTypeEnum.BetweenOffsetBetweenUseHeight] = Resources.Between_Offset_Between_Use_Height;
        map[ParameterTypeEnum.BiasPercent] = Resources.Bias_Percent;
        map[ParameterTypeEnum.Bisector] = Resources.Bisector;
        map[ParameterTypeEnum.BoundaryProbingDirection] = Resources.Boundary_Probing_Direction;
        map[ParameterTypeEnum.BoundarySurfaceBoundary] = Resources.Boundary_Surface_Boundary;
        map[ParameterTypeEnum.BoxSearchLength] = Resources.Box_Search_Length;
        // These four close-point keys, including the plane-circle and slot variants, each point at
        // their own resource, so each variant can be labelled independently of the plain
        // CLOSEPOINT key.
        map[ParameterTypeEnum.CENTERMODE] = Resources.Centermode;
        map[ParameterTypeEnum.CLOSEPOINT] = Resources.Closepoint;
        map[ParameterTypeEnum.CLOSEPOINTTYPE] = Resources.Closepointtype;
        map[ParameterTypeEnum.CLOSEPOINTTYPEPLANECIRCLE] = Resources.Closepointtypeplanecircle;
        map[ParameterTypeEnum.CLOSEPOINTTYPESLOT] = Resources.Closepointtypeslot;
        map[ParameterTypeEnum.ChooseDifferentStrategy] = Resources.Choose_Different_Strategy;
        // The column-slot keys parallel the general Acceleration, Hits, PointDensity and ScanSpeed
        // keys. They use separate Column_Slot resources, so their text can differ from the plain
        // versions.
        map[ParameterTypeEnum.ColumnSlotAcceleration] = Resources.Column_Slot_Acceleration;
        map[ParameterTypeEnum.ColumnSlotNumberOfHits] = Resources.Column_Slot_Number_Of_Hits;
        map[ParameterTypeEnum.ColumnSlotPointDensity] = Resources.Column_Slot_Point_Density;
        map[ParameterTypeEnum.ColumnSlotScanSpeed] = Resources.Column_Slot_Scan_Speed;
        map[ParameterTypeEnum.CornerDeviation] = Resources.Corner_Deviation;
        map[ParameterTypeEnum.CurrentStartingAngle] = Resources.Current_Starting_Angle;
        map[ParameterTypeEnum.DECELERATION] = Resources.Deceleration;
        map[ParameterTypeEnum.DESCRIPTORMASTERS] = Resources.Descriptormasters;
        map[ParameterTypeEnum.DistancePercent] = Resources.Distance_Percent;
        map[ParameterTypeEnum.DistributionPointSetting] = Resources.Distribution_Point_Setting;
        map[ParameterTypeEnum.DistributionRegion] = Resources.Distribution_Region;
        map[ParameterTypeEnum.EnablePathMultiplier] = Resources.Enable_Path_Multiplier;
        map[ParameterTypeEnum.EndMeas] = Resources.End_Meas;
        map[ParameterTypeEnum.EndPointOffsetReq] = Resources.End_Point_Offset_Req;
        map[ParameterTypeEnum.EndingSpiralDepth] = Resources.Ending_Spiral_Depth;
        map[ParameterTypeEnum.Endpoints] = Resources.Endpoints;
        map[ParameterTypeEnum.EndpointsInPerimeterPath] = Resources.Endpoints_In_Perimeter_Path;
        map[ParameterTypeEnum.ExtendedTravel] = Resources.Extended_Travel;
        map[ParameterTypeEnum.Extent] = Resources.Extent;
        map[ParameterTypeEnum.FILTERSIGMA] = Resources.Filtersigma;
        map[ParameterTypeEnum.FILTERTYPE] = Resources.Filtertype;
        map[ParameterTypeEnum.FINISH] = Resources.Finish;
        map[ParameterTypeEnum.FIT] = Resources.Fit;
        // FeatureScanAccel and FeatureScanSpeed are further variants of acceleration and speed
        // with resources of their own. They are independent of both the general keys and the
        // column-slot keys.
        map[ParameterTypeEnum.FeatureScanAccel] = Resources.Feature_Scan_Accel;
        map[ParameterTypeEnum.FeatureScanSpeed] = Resources.Feature_Scan_Speed;
        // The template path, rotation, standoff and per-axis X, Y and Z offset keys each have a
        // separate string, so an offset label for one axis can change without affecting the
        // others.
        map[ParameterTypeEnum.FeatureScanTemplatePath] = Resources.Feature_Scan_Template_Path;
        map[ParameterTypeEnum.FeatureScanTemplateRotation] = Resources.Feature_Scan_Template_Rotation;
        map[ParameterTypeEnum.FeatureScanTemplateStandoff] = Resources.Feature_Scan_Template_Standoff;
        map[ParameterTypeEnum.FeatureScanTemplateXOffset] = Resources.Feature_Scan_Template_X_Offset;
        map[ParameterTypeEnum.FeatureScanTemplateYOffset] = Resources.Feature_Scan_Template_Y_Offset;
        map[ParameterTypeEnum.FeatureScanTemplateZOffset] = Resources.Feature_Scan_Template_Z_Offset;
        map[ParameterTypeEnum.Fillets] = Resources.Fillets;
        map[ParameterTypeEnum.FitAlgorithm] = Resources.Fit_Algorithm;
        map[ParameterTypeEnum.FrictionRetract] = Resources.Friction_Retract;
        map[ParameterTypeEnum.FrictionRetractStep] = Resources.Friction_Retract_Step;
        map[ParameterTypeEnum.HorizontalMultiplier] = Resources.Horizontal_Multiplier;
        map[ParameterTypeEnum.HowDeep] = Resources.How_Deep;
        map[ParameterTypeEnum.InteriorScanLines] = Resources.Interior_Scan_Lines;
        map[ParameterTypeEnum.IntermediatePointRotation] = Resources.Intermediate_Point_Rotation;
        map[ParameterTypeEnum.LinearDensity] = Resources.Linear_Density;
        map[ParameterTypeEnum.MEASUREDIMENSIONS] = Resources.Measuredimensions;
        map[ParameterTypeEnum.MEASUREDIRECTION] = Resources.Measuredirection;
        map[ParameterTypeEnum.MOVETYPE] = Resources.Movetype;
        // These keys map to resources named word for word after them with underscores between
        // words, for example MaxConsecutiveCalculatorErrors to Max_Consecutive_Calculator_Errors.
        map[ParameterTypeEnum.MaxConsecutiveCalculatorErrors] = Resources.Max_Consecutive_Calculator_Errors;
        map[ParameterTypeEnum.MinSamplingInterval] = Resources.Min_Sampling_Interval;
        map[ParameterTypeEnum.MinSamplingSpeed] = Resources.Min_Sampling_Speed;
        map[ParameterTypeEnum.MinimumAngularSpacing] = Resources.Minimum_Angular_Spacing;
        map[ParameterTypeEnum.Multiplier] = Resources.Multiplier;
        map[ParameterTypeEnum.NORMALBASIS] = Resources.Normalbasis;
        map[ParameterTypeEnum.NomoreOrMore] = Resources.Nomore_Or_More;
        map[ParameterTypeEnum.NumTactilePoints] = Resources.Num_Tactile_Points;
        map[ParameterTypeEnum.NumberOfInitialHits] = Resources.Number_Of_Initial_Hits;
        // OVERTHROWDISTANCE and OVERTRAVEL are distinct keys with distinct resources. They follow
        // the all-capitals-to-mixed-case naming seen earlier in this block.
        map[ParameterTypeEnum.OVERTHROWDISTANCE] = Resources.Overthrowdistance;
        map[ParameterTypeEnum.OVERTRAVEL] = Resources.Overtravel;
        map[ParameterTypeEnum.OpenCavityPlaneProbeRadius] = Resources.Open_Cavity_Plane_Probe_Radius;
        map[ParameterTypeEnum.PATCHFITMODE] = Resources.Patchfitmode;
        map[ParameterTypeEnum.PERSPACING] = Resources.Perspacing;
        map[ParameterTypeEnum.PadWidth] = Resources.Pad_Width;
        map[ParameterTypeEnum.Penetration] = Resources.Penetration;
        map[ParameterTypeEnum.Perimeter] = Resources.Perimeter;
        map[ParameterTypeEnum.PerimeterPath] = Resources.Perimeter_Path;
        map[ParameterTypeEnum.PerimeterPathType] = Resources.Perimeter_Path_Type;
        map[ParameterTypeEnum.PlaneProbeLength] = Resources.Plane_Probe_Length;
        // PrehitDistance uses Prehit_Distance, which is separate from the Prehit resource assigned
        // to the Prehit key earlier, so the two can be worded differently.
        map[ParameterTypeEnum.PrehitDistance] = Resources.Prehit_Distance;
        map[ParameterTypeEnum.ProbeAdditionalSecondaryHitsPlane] = Resources.Probe_Additional_Secondary_Hits_Plane;
        map[ParameterTypeEnum.ProbeBeginningPoints] = Resources.Probe_Beginning_Points;
        map[ParameterTypeEnum.ProbeEndPoints] = Resources.Probe_End_Points;
        map[ParameterTypeEnum.ProbeFinishPath] = Resources.Probe_Finish_Path;
        map[ParameterTypeEnum.ProbeNearFar] = Resources.Probe_Near_Far;
        map[ParameterTypeEnum.ProbePlane] = Resources.Probe_Plane;
        // ProbeShift and the later UseProbeShiftHits key have separate resources, Probe_Shift and
        // Use_Probeshift_Hits. The second of these spells the inner word without a break.
        map[ParameterTypeEnum.ProbeShift] = Resources.Probe_Shift;
        map[ParameterTypeEnum.RADIUSBASIS] = Resources.Radiusbasis;
        map[ParameterTypeEnum.RadialAngleIncrement] = Resources.Radial_Angle_Increment;
        map[ParameterTypeEnum.RadialProbeLength] = Resources.Radial_Probe_Length;
        map[ParameterTypeEnum.Range] = Resources.Range;
        map[ParameterTypeEnum.RestartAtSafetyPlane] = Resources.Restart_At_Safety_Plane;
        map[ParameterTypeEnum.RetreatDistance] = Resources.Retreat_Distance;
        map[ParameterTypeEnum.RetreatSpeed] = Resources.Retreat_Speed;
        // SCANTYPECIRCULAR, SLOTPATH and SLOTTYPE keep the all-capitals key style and map to
        // single-word mixed-case resources.
        map[ParameterTypeEnum.SCANTYPECIRCULAR] = Resources.Scantypecircular;
        map[ParameterTypeEnum.SLOTPATH] = Resources.Slotpath;
        map[ParameterTypeEnum.SLOTTYPE] = Resources.Slottype;
        map[ParameterTypeEnum.SamplingDistribution] = Resources.Sampling_Distribution;
        map[ParameterTypeEnum.ScanAllThreadsInOneBand] = Resources.Scan_All_Threads_In_One_Band;
        map[ParameterTypeEnum.ScanLogScale] = Resources.Scan_Log_Scale;
        map[ParameterTypeEnum.ScanTravelLimit] = Resources.Scan_Travel_Limit;
        map[ParameterTypeEnum.SearchPlaneBoundary] = Resources.Search_Plane_Boundary;
        map[ParameterTypeEnum.SearchRadius] = Resources.Search_Radius;
        map[ParameterTypeEnum.SearchShape] = Resources.Search_Shape;
        map[ParameterTypeEnum.SearchSpeed] = Resources.Search_Speed;
        map[ParameterTypeEnum.Shape] = Resources.Shape;
        map[ParameterTypeEnum.SpiralScanStep] = Resources.Spiral_Scan_Step;
        map[ParameterTypeEnum.StandOff] = Resources.Stand_Off;
        map[ParameterTypeEnum.StartingSpiralDepth] = Resources.Starting_Spiral_Depth;
        map[ParameterTypeEnum.SurfaceDataType] = Resources.Surface_Data_Type;
        map[ParameterTypeEnum.SurfacePacket] = Resources.Surface_Packet;
        map[ParameterTypeEnum.TactipClearancePlane] = Resources.Tactip_Clearance_Plane;
        map[ParameterTypeEnum.ThicknessBias] = Resources.Thickness_Bias;
        map[ParameterTypeEnum.ThreadDirection] = Resources.Thread_Direction;
        map[ParameterTypeEnum.TouchForce] = Resources.Touch_Force;
        map[ParameterTypeEnum.TravelSafetyDistance] = Resources.Travel_Safety_Distance;
        map[ParameterTypeEnum.TravelSpeed] = Resources.Travel_Speed;
        // From here, most keys map onto Use-prefixed resources. Spellings differ in places, such
        // as Use_3d_Axes_Or_Xyz, Use_Simpleapproachretract and Use_Workplane_Probe_Hits_Only,
        // which matters when matching a key to its resource.
        map[ParameterTypeEnum.Use3DAxesOrXyz] = Resources.Use_3d_Axes_Or_Xyz;
        map[ParameterTypeEnum.UseAngularDistributionArrows] = Resources.Use_Angular_Distribution_Arrows;
        map[ParameterTypeEnum.UseAngularDistributionHits] = Resources.Use_Angular_Distribution_Hits;
        map[ParameterTypeEnum.UseAutoPerimeterPath] = Resources.Use_Auto_Perimeter_Path;
        map[ParameterTypeEnum.UseDccAlignment] = Resources.Use_Dcc_Alignment;
        // UseDifferentStrategy has its own resource, separate from the Choose_Different_Strategy
        // string used for ChooseDifferentStrategy earlier, so the two keys are labelled
        // independently.
        map[ParameterTypeEnum.UseDifferentStrategy] = Resources.Use_Different_Strategy;
        map[ParameterTypeEnum.UseEndPoint] = Resources.Use_End_Point;
        map[ParameterTypeEnum.UseFeatureScanTemplate] = Resources.Use_Feature_Scan_Template;
        map[ParameterTypeEnum.UseFrictionCorrections] = Resources.Use_Friction_Corrections;
        map[ParameterTypeEnum.UseGlobalParameters] = Resources.Use_Global_Parameters;
        map[ParameterTypeEnum.UseLogScale] = Resources.Use_Log_Scale;
        map[ParameterTypeEnum.UsePointDensity] = Resources.Use_Point_Density;
        map[ParameterTypeEnum.UseProbeShiftHits] = Resources.Use_Probeshift_Hits;
        map[ParameterTypeEnum.UseProbingPathLength] = Resources.Use_Probing_Path_Length;
        map[ParameterTypeEnum.UseSimpleApproachRetract] = Resources.Use_Simpleapproachretract;
        map[ParameterTypeEnum.UseSpeed] = Resources.Use_Speed;
        map[ParameterTypeEnum.UseStandardHits] = Resources.Use_Standard_Hits;
        map[ParameterTypeEnum.UseStepLength] = Resources.Use_Step_Length;
        map[ParameterTypeEnum.UseSurfaceData] = Resources.Use_Surface_Data;
        map[ParameterTypeEnum.UseWorkPlaneProbeHitsOnly] = Resources.Use_Workplane_Probe_Hits_Only;
        map[ParameterTypeEnum.UserInput] = Resources.User_Input;
        map[ParameterTypeEnum.WhatAxisToSearch] = Resources.What_Axis_To_Search;
        map[ParameterTypeEnum.WhatAxisToUse] = Resources.What_Axis_To_Use;
        map[ParameterTypeEnum.WhichPoint] = Resources.Which_Point;
        // XHits and YHits are separate keys with separate labels. They are also distinct from the
        // general Hits key in the first block.
        map[ParameterTypeEnum.XHits] = Resources.X_Hits;
        map[ParameterTypeEnum.YHits] = Resources.Y_Hits;
        // This is the final entry. An enum value with no line in this method gets no entry from
        // it, so what a lookup returns for such a value is decided by the base type, not here.
        map[ParameterTypeEnum.StructuredCylinderNumberOfHitsPerLevel] = Resources.Structured_Cylinder_Number_Of_Hits_Per_Level;
    }
}
}
