/*
 * Defines one conversion helper and a set of plain enumerations. ProbeHelper's ProbeMode method
 * takes a SensorTypeEnum and a MachineModeEnum and returns the ProbeMachineMode for that pair, or
 * throws when the pair has no mapping. The other enums have no logic and carry no explicit
 * numbers, so each member's integer value is its position counted from zero. Inserting or
 * reordering members changes the value of every later member, while appending at the end keeps
 * existing values.
 */
namespace EnumTypes
{
    /// <summary>
    /// Stateless holder for the single static mapping method; it keeps no fields, so calls need no
    /// set-up or ordering.
    /// </summary>
    public class ProbeModeHelper
    {
        /// <summary>
        /// Chooses the outer case by sensor and the inner case by machine mode, returning on the
        /// first match; six of the combinations are mapped. For example, (Manual, Vision) gives
        /// VisionManual and (DCC, TTP) gives TouchDCC. Any unmatched combination leaves both
        /// switches through break and reaches the throw at the end. A sensor or machine-mode field
        /// that was never assigned holds value 0, which is TTP and DCC, so it maps to TouchDCC
        /// rather than throwing.
        /// </summary>
        public static ProbeMachineMode ProbeMode(MachineModeEnum machineMode, SensorTypeEnum sensor)
        {
            switch (sensor)
            {
                case SensorTypeEnum.TTP:
                    switch (machineMode)
                    {
                        case MachineModeEnum.DCC:
                            return ProbeMachineMode.TouchDCC;
                        case MachineModeEnum.Manual:
                            return ProbeMachineMode.TouchManual;
                        // Config and Still reach this default and fall through to the exception,
                        // as they do for every sensor.
                        default:
                            break;
                    }
                    break;
                case SensorTypeEnum.Vision:
                    switch (machineMode)
                    {
                        case MachineModeEnum.DCC:
                            return ProbeMachineMode.VisionDCC;
                        case MachineModeEnum.Manual:
                            return ProbeMachineMode.VisionManual;
                        default:
                            break;
                    }
                    break;
                // Analog sensors map to the Scan modes rather than to a mode named after the
                // sensor.
                case SensorTypeEnum.Analog:
                    switch (machineMode)
                    {
                        case MachineModeEnum.DCC:
                            return ProbeMachineMode.ScanDCC;
                        case MachineModeEnum.Manual:
                            return ProbeMachineMode.ScanManual;
                        default:
                            break;
                    }
                    break;
                // Laser, Nothing, RSPP and SurfaceDistance have no case, so they always end in the
                // exception even though ProbeMachineMode has LaserManual and LaserDCC.
                default:
                    break;
            }
            // The base System.Exception type is thrown, so a caller must catch Exception itself to
            // handle an unmapped pair; the message does not include the offending values.
            throw new System.Exception("Could not find probe mode for machine / sensor combination");
        }
    }
    /// <summary>
    /// Values run from Line = 0 to ZAxis2 = 54. The trailing comma after the last member is legal
    /// C# and has no effect.
    /// </summary>
    public enum FeatureTypeEnum
    {
        Line,
        Plane,
        Circle,
        Ellipse,
        SquareSlot,
        RoundSlot,
        NotchSlot,
        Polygon,
        Cylinder,
        Cone,
        Sphere,
        VectorPoint,
        SurfacePoint,
        EdgePoint,
        AnglePoint,
        CornerPoint,
        HighPoint,
        ScanFeat,
        Alignment,
        ConstructedFeature,
        Datum,
        Dimension,
        WorkPlane,
        Comment,
        Blob,
        Profile2D,
        NoManaged,
        Calibrate,
        ColumnSlot,
        Curve,
        Custom,
        ExternalSensorSearch,
        GlobalRotation,
        Goto,
        Laser,
        Measure,
        Oblong,
        Oval,
        Pattern,
        Point,
        Rectangle,
        SensorSearch,
        Simple,
        Slot,
        StructuredCylinder,
        StructuredLight,
        Thickness,
        Torus,
        Touch,
        Vector,
        XAxis,
        YAxis,
        ZAxis,
        ZAxis1,
        ZAxis2,

    };
    /// <summary>
    /// DCC = 0, Manual = 1, Config = 2, Still = 3; only the first two are accepted by ProbeMode.
    /// </summary>
    public enum MachineModeEnum
    {
        /// <summary>
        /// Represents DCC, MachineMode for a DCC MH that consists of a Head and a Probe
        /// </summary>
        DCC, 
        /// <summary>
        /// Represents Manual, MachineMode for a DCC MH that consists of a Head and a Probe
        /// </summary>
        Manual,
        /// <summary>
        /// Config and Still have no mapping in ProbeMode and make it throw for every sensor.
        /// </summary>
        Config,
        Still
    };
    /// <summary>
    /// A separate type from MachineModeEnum even though DCC and MANUAL share the values 0 and 1
    /// with DCC and Manual there. Converting between the two needs an explicit cast, which goes by
    /// number rather than by name.
    /// </summary>
    public enum ModeTypeEnum
    {
        /// <summary>
        /// Represent Mode DCC for a StrategyCollection
        /// </summary>
        DCC,
        /// <summary>
        /// Represent Mode Mannual for a StrategyCollection
        /// </summary>
        MANUAL
    };

    /// <summary>
    /// Int is 0 and therefore the default value; the members run to UserVariable = 7.
    /// </summary>
    public enum ParameterDataType
    {
        /// <summary>
        /// Represents a int Parameter Data Type
        /// </summary>
        Int,
        /// <summary>
        /// Represents a double Parameter Data Type
        /// </summary>
        Double,
        /// <summary>
        /// Represents a bool Parameter Data Type
        /// </summary>
        Bool,
        /// <summary>
        /// Represents a toggle Parameter Data Type
        /// </summary>
        Toggle,
        /// <summary>
        /// Represents a string Parameter Data Type
        /// </summary>
        String,
        /// <summary>
        /// Represents a linear density Parameter Data Type
        /// </summary>
        LinearDensity,
        /// <summary>
        /// Unknown = 6 and UserVariable = 7 sit after the documented members, so the values of the
        /// earlier members are unaffected.
        /// </summary>
        Unknown,
        UserVariable
    };
    /// <summary>
    /// None is 0, so an unassigned field of this type means no conversion.
    /// </summary>
    public enum ParameterRuleConversionType
    {
        /// <summary>
        /// Represents no conversion for a Parameter Rule
        /// </summary>
        None,
        /// <summary>
        /// Represents mm to inches conversion for a Parameter Rule
        /// </summary>
        MMtoInches
    };
    /// <summary>
    /// Values run from NumberOfHits = 0 to SensorType = 8.
    /// </summary>
    public enum ParameterRuleTypeEnum
    {
        /// <summary>
        /// Represents Number of Hits type (reference comparison) for a Parameter Rule
        /// </summary>
        NumberOfHits,
        /// <summary>
        /// Represents Max Diameter Value type (reference comparison) for a Parameter Rule
        /// </summary>
        MaxDiameterValue,
        /// <summary>
        /// Represents NumberOfHitsPerLevel type (reference comparison) for a Parameter Rule
        /// </summary>
        NumberOfHitsPerLevel,
        /// <summary>
        /// Represents ScanSpeed type (reference comparison) for a Parameter Rule
        /// </summary>
        ScanSpeed,
        /// <summary>
        /// Represents PointDensity type (reference comparison) for a Parameter Rule
        /// </summary>
        PointDensity,
        /// <summary>
        /// Represents Acceleration type (reference comparison) for a Parameter Rule
        /// </summary>
        Acceleration,
        /// <summary>
        /// Represents Length type (reference comparison) for a Parameter Rule
        /// </summary>
        Length,
        /// <summary>
        /// PointSpacing = 7 and SensorType = 8 come after the documented members, keeping the
        /// earlier values stable.
        /// </summary>
        PointSpacing,
        SensorType
    };
    /// <summary>
    /// Holds 281 members, from VoidDetect = 0 to StructuredCylinderNumberOfHitsPerLevel = 280. Some
    /// names differ from others only in spelling style, such as ALIGN and ALIGNMENT or the
    /// upper-case entries, and each is a distinct member with its own value.
    /// </summary>
    public enum ParameterTypeEnum
    {
        /// <summary>
        /// VoidDetect is the default value of this type, so an unassigned field reads as VoidDetect
        /// rather than as an empty value.
        /// </summary>
        VoidDetect,
        SnapType,
        MeasureOrder,
        ThicknessType,
        Thickness,
        ThicknessTypeEdge,
        ThicknessEdge,
        Spacer,
        Pitch,
        Depth,
        Pattern,
        Indent,
        Indent1,
        Indent2,
        Indent3,
        CornerRadius,
        UseBoundaryOffset,
        BoundaryOffset,
        Tolerance,
        SampleHits,
        OnHitError,
        InitSampleHits,
        Increment,
        Width,
        Length,
        InnerRadius,
        OuterRadius,
        Hits,
        NominalsMode,
        Form,
        FormTolerance,
        SurfaceType,
        Override,
        PointDensity,
        Wavelength,
        HitsPerRow,
        Rows,
        ScanSpeed,
        Acceleration,
        OffsetForce,
        Filter,
        Outlier,
        PathType,
        DefaultPath,
        PerimeterCadTolerance,
        PerimeterIncrement,
        PerimeterBoundaryType,
        PerimeterJumpHoleFlag,
        PerimeterJumpHole,
        PrehitRetract,
        ProbingPeriod,
        Direction,
        StartAngle,
        EndAngle,
        CircularMoves,
        BestFitMathType,
        PerimeterOffset,
        UsePin,
        FindHole,
        Location,
        LocationTolerance,
        ScanType,
        UndulationsPerRevolution,
        ControlElement,
        Compensation,
        MeasuredAngle,
        Size,
        SizeTolerance,
        MeasureWidth,
        HitsPerSide,
        HitsPerLevel,
        UseTheoretical,
        EndingOffset,
        Levels,
        PreProbeCylinder,
        ThreadedHole,
        UseGageScanFilter,
        FindNadir,
        NumberRows,
        ReadPosition,
        AvoidanceMove,
        AvoidanceMoveDirection,
        AvoidanceMoveDistance,
        AvoidanceMoveDistanceBefore,
        AvoidanceMoveDistanceAfter,
        SelectFirstPoint,
        SelectLastPoint,
        SelectionByTotalHits,
        SelectEveryNPoint,
        SelectTotalHitNumber,
        UseMinMaxFit,
        Clockwise,
        Prehit,
        Retract,
        CheckDistance,
        CenteringType,
        CutVectorI,
        CutVectorJ,
        CutVectorK,
        OnErrorReadPosition,
        Mode,
        FourAxisScanning,
        PathDensity,
        SelectCenter,
        Rings,
        FirstDiameter,
        FirstDiameterOffset,
        SkipRings,
        CurveType,
        SmoothingCornerRadius,
        ShapeTeachType,
        ReadFilePriorToExecution,
        PathTypeExtended,
        SphereCenterX,
        SphereCenterY,
        SphereCenterZ,
        WavelengthPlane,
        NominalPath,
        AutoWrist,
        Global,
        ScanParameters,
        /// <summary>
        /// From here the names are a separate, mostly alphabetical run. A new member placed inside
        /// this run, rather than at the end, shifts the value of every member after it.
        /// </summary>
        ALIGN,
        ALIGNMENT,
        AVOIDANCEMODE,
        AdaptivePoints,
        AdditionalPoints,
        AdvanceDistance,
        AdvanceSpeed,
        AdvancedThreadPatternEnabled,
        AllowedProbingDistance,
        AllowedSamplingDeviation,
        AlongFeature,
        AlongPlaneVector,
        ApproachDistance,
        Attribute,
        AutoPerimeterPathType,
        AvoidanceType,
        BLINDSPEED,
        BestFitAlgorithm,
        BetweenOffsetBetweenHeight,
        BetweenOffsetBetweenUseHeight,
        BiasPercent,
        Bisector,
        BoundaryProbingDirection,
        BoundarySurfaceBoundary,
        BoxSearchLength,
        CENTERMODE,
        CLOSEPOINT,
        CLOSEPOINTTYPE,
        CLOSEPOINTTYPEPLANECIRCLE,
        CLOSEPOINTTYPESLOT,
        ChooseDifferentStrategy,
        ColumnSlotAcceleration,
        ColumnSlotNumberOfHits,
        ColumnSlotPointDensity,
        ColumnSlotScanSpeed,
        CornerDeviation,
        CurrentStartingAngle,
        DECELERATION,
        DESCRIPTORMASTERS,
        DistancePercent,
        DistributionPointSetting,
        DistributionRegion,
        EnablePathMultiplier,
        EndMeas,
        EndPointOffsetReq,
        EndingSpiralDepth,
        Endpoints,
        EndpointsInPerimeterPath,
        ExtendedTravel,
        Extent,
        FILTERSIGMA,
        FILTERTYPE,
        FINISH,
        FIT,
        FeatureScanAccel,
        FeatureScanSpeed,
        FeatureScanTemplatePath,
        FeatureScanTemplateRotation,
        FeatureScanTemplateStandoff,
        FeatureScanTemplateXOffset,
        FeatureScanTemplateYOffset,
        FeatureScanTemplateZOffset,
        Fillets,
        FitAlgorithm,
        FrictionRetract,
        FrictionRetractStep,
        HorizontalMultiplier,
        HowDeep,
        InteriorScanLines,
        IntermediatePointRotation,
        LinearDensity,
        MEASUREDIMENSIONS,
        MEASUREDIRECTION,
        MOVETYPE,
        MaxConsecutiveCalculatorErrors,
        MinSamplingInterval,
        MinSamplingSpeed,
        MinimumAngularSpacing,
        Multiplier,
        NORMALBASIS,
        NomoreOrMore,
        NumTactilePoints,
        NumberOfInitialHits,
        OVERTHROWDISTANCE,
        OVERTRAVEL,
        OnHitTriggerError,
        OpenCavityPlaneProbeRadius,
        PATCHFITMODE,
        PERSPACING,
        PadWidth,
        Penetration,
        Perimeter,
        PerimeterPath,
        PerimeterPathType,
        PlaneProbeLength,
        PrehitDistance,
        ProbeAdditionalSecondaryHitsPlane,
        ProbeBeginningPoints,
        ProbeEndPoints,
        ProbeFinishPath,
        ProbeNearFar,
        ProbePlane,
        ProbeShift,
        RADIUSBASIS,
        RadialAngleIncrement,
        RadialProbeLength,
        Range,
        RestartAtSafetyPlane,
        RetreatDistance,
        RetreatSpeed,
        SCANTYPECIRCULAR,
        SLOTPATH,
        SLOTTYPE,
        SamplingDistribution,
        ScanAllThreadsInOneBand,
        ScanLogScale,
        ScanTravelLimit,
        SearchPlaneBoundary,
        SearchRadius,
        SearchShape,
        SearchSpeed,
        Shape,
        SpiralScanStep,
        StandOff,
        StartingSpiralDepth,
        SurfaceDataType,
        SurfacePacket,
        TactipClearancePlane,
        ThicknessBias,
        ThreadDirection,
        TouchForce,
        TravelSafetyDistance,
        TravelSpeed,
        Use3DAxesOrXyz,
        UseAngularDistributionArrows,
        UseAngularDistributionHits,
        UseAutoPerimeterPath,
        UseDccAlignment,
        UseDifferentStrategy,
        UseEndPoint,
        UseFeatureScanTemplate,
        UseFrictionCorrections,
        UseGlobalParameters,
        UseLogScale,
        UsePointDensity,
        UseProbeShiftHits,
        UseProbingPathLength,
        UseSimpleApproachRetract,
        UseSpeed,
        UseStandardHits,
        UseStepLength,
        UseSurfaceData,
        UseWorkPlaneProbeHitsOnly,
        UserInput,
        WhatAxisToSearch,
        WhatAxisToUse,
        WhichPoint,
        XHits,
        YHits,
        /// <summary>
        /// The last member, value 280; adding new members after it keeps every existing value
        /// unchanged.
        /// </summary>
        StructuredCylinderNumberOfHitsPerLevel
    };
    /// <summary>
    /// All = 0 is the default value, and ProbeMode never returns it. The order differs by group:
    /// TouchDCC = 1 comes before TouchManual = 2, but ScanManual = 3 comes before ScanDCC = 4 and
    /// VisionManual = 5 before VisionDCC = 6. Numeric order therefore does not follow the mode
    /// pattern.
    /// </summary>
    public enum ProbeMachineMode
    {
        All,
        TouchDCC,
        TouchManual,
        ScanManual,
        ScanDCC,
        VisionManual,
        VisionDCC,
        /// <summary>
        /// LaserManual, LaserDCC, Clearance and Remeasure are never produced by ProbeMode.
        /// </summary>
        LaserManual,
        LaserDCC,
        Clearance,
        Remeasure
    }
    /// <summary>
    /// None = 0 is the default value; ReferenceComparison = 1.
    /// </summary>
    public enum RuleTypeEnum
    {
        /// <summary>
        /// None
        /// </summary>
        None,
        /// <summary>
        /// ReferenceComparison
        /// </summary>
        ReferenceComparison
    };
 
    /// <summary>
    /// TTP = 0 is the default value, so an unassigned sensor reaches the touch branch of ProbeMode.
    /// Only TTP, Analog and Vision have cases there.
    /// </summary>
    public enum SensorTypeEnum
    {
        /// <summary>
        /// Represents TTP SensorType
        /// </summary>
        TTP,
        /// <summary>
        /// Represents Analog SensorType
        /// </summary>
        Analog,
        /// <summary>
        /// Represents Vision sensor type
        /// </summary>
        Vision,
        /// <summary>
        /// Represents Laser sensor type 
        /// </summary>
        Laser,
        /// <summary>
        /// Nothing = 4, RSPP = 5 and SurfaceDistance = 6 have no mapping in ProbeMode and make it
        /// throw.
        /// </summary>
        Nothing,
        RSPP,
        SurfaceDistance
    };
    
}
