/*
 * Builds default probing strategies in memory for each measured feature type, as StrategyData
 * objects that hold a machine mode string, a sensor type string, a probing path name and a list of
 * ParameterData entries. Generate asks GenerateSingle for four mode and sensor pairs and joins the
 * answers; GenerateSingle switches on the feature type to one per-feature method. Features with
 * more than one strategy branch on the sensor: TTP gets one strategy, any other sensor gets a
 * longer list. In that longer list the Circle, Cone, Cylinder, Line and Plane versions clear every
 * IsDefault flag and then set one by list index from the machine mode. Nothing is kept between
 * calls; each call builds new strategy and parameter objects.
 */
using ConfigServerInterface;
using System;
using System.Collections.Generic;

namespace ConfigServerBridge
{
    /// <summary>
    /// The class has no fields. Its only outside lookups are the enum-to-string singletons, the
    /// display-name map and the rule data sets from DummyStrategyHelper. The private Create methods
    /// each build one strategy, the private Generate methods group them into the list for one mode
    /// and sensor pair, and only Generate and GenerateSingle are public. Parameter values are
    /// written as strings and chosen by the isManual, isTouch and isScan booleans computed at the
    /// top of each method. To change a mode-dependent default, edit one ternary in the right
    /// initializer.
    /// </summary>
    public static class DummyStrategyGenerator
    {
        #region Generate Dummy Strategies

        /// <summary>
        /// Routes Circle requests by sensor alone; the machine mode is passed through and only
        /// affects parameter values and which entry becomes default. Through Generate this gives
        /// one strategy for each TTP pair and two for each Analog pair, six Circle strategies in
        /// total.
        /// </summary>
        private static List<StrategyData> GenerateCircle(EnumTypes.MachineModeEnum machineMode, EnumTypes.SensorTypeEnum sensorType)
        {
            // The test is equality with TTP only, so Analog and any other sensor value fall to the
            // scan branch and get the adaptive scan strategy next to the TTP one.
            if(sensorType == EnumTypes.SensorTypeEnum.TTP)
            {
                // One-element list; its default mark is set explicitly in GenerateTTPCircle.
                return GenerateTTPCircle(machineMode, sensorType);
            }
            else
            {
                // Two-element list whose default depends on the mode.
                return GenerateScanCircle(machineMode, sensorType);
            }
        }

        /// <summary>
        /// Builds the TTP_STRATEGY circle entry, which both the TTP-only list and the scan list
        /// use, so the sensor here can be Analog as well as TTP. Several values depend on both
        /// flags. Hits is "5" for Manual with TTP, "7" for Manual with Analog and "4" for DCC with
        /// either sensor. Extent is "5" only for Manual with Analog and "2" otherwise.
        /// </summary>
        private static StrategyData CreateTTP_CircleStrategy(EnumTypes.MachineModeEnum machineMode, EnumTypes.SensorTypeEnum sensorType)
        {
            // Manual versus any other mode; through Generate the only other mode is DCC, so false
            // here gives the DCC values TravelSafetyDistance "3" and Fillets "0.5" instead of "0"
            // and "0.0".
            bool isManual = machineMode == EnumTypes.MachineModeEnum.Manual;
            // isTouch and isScan are computed separately, not as the negation of each other. A
            // sensor that is neither TTP nor Analog therefore leaves both false and takes the
            // fallback value in every combined test below.
            bool isTouch = sensorType == EnumTypes.SensorTypeEnum.TTP;
            // Read only by the Hits and Extent ternaries; with Manual and Analog it raises Hits to
            // "7" and Extent to "5".
            bool isScan = sensorType == EnumTypes.SensorTypeEnum.Analog;

            // Built once per call and attached only to the Hits parameter, through the
            // eight-argument ParameterData constructor whose seventh argument here is isManual.
            // Every other entry in this list uses the six-argument form and gets no rule data set.
            RuleDataSet ruleDataSetForHits = DummyStrategyHelper.CreateRuleDataSetForHits();

            // Each ParameterData takes the parameter kind, its value as text, a ParameterDataType
            // tag, then three booleans. The text is not converted here, so a Double such as
            // Fillets holds "0.5" and an Int such as TravelSafetyDistance holds "3". UserName
            // joins the localized TTP label, an underscore and the display name mapped from the
            // probing path name. In this list UseProbingPathLength is the only entry whose sixth
            // argument is false. UseAngularDistributionHits and UseStepLength take isManual &&
            // isTouch as their fifth argument. Direction, template rotation, ScanSpeed and
            // TravelSpeed take isManual.
            StrategyData strategyData = new StrategyData()
            {
                MachineMode = EnumStrings.MachineModeStrings.Instance.String(machineMode),
                SensorType = EnumStrings.SensorTypeStrings.Instance.String(sensorType),
                FeatureType = EnumTypes.FeatureTypeEnum.Circle,
                IsDefault = true,
                ProbingPathName = "TTP_STRATEGY",
                DisplayProbingPathName = ConfigServerInterface.DefaultStrategiesDataMap.MapDisplayName("TTP_STRATEGY"),
                UserName = CommonResources.Properties.Resources.TTP_User_Strategy_Label + "_" + ConfigServerInterface.DefaultStrategiesDataMap.MapDisplayName("TTP_STRATEGY"),
                Parameters = new List<ParameterData>
                {
                    new ParameterData(EnumTypes.ParameterTypeEnum.UseProbingPathLength,         "FALSE",                            EnumTypes.ParameterDataType.Bool,    false, false, false),
                    new ParameterData(EnumTypes.ParameterTypeEnum.AdditionalPoints,               "0.0",                              EnumTypes.ParameterDataType.Double,     true,  false, true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.ChooseDifferentStrategy,       "NONE",                             EnumTypes.ParameterDataType.String,     false, false, true),

                    new ParameterData(EnumTypes.ParameterTypeEnum.UseStandardHits,               "TRUE",                             EnumTypes.ParameterDataType.Bool,    false, true,  true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.UseWorkPlaneProbeHitsOnly,   "FALSE",                            EnumTypes.ParameterDataType.Bool,    false, false, true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.UseAngularDistributionHits,   isManual && isTouch ? "TRUE" : "FALSE", EnumTypes.ParameterDataType.Bool, false, isManual && isTouch, true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.FitAlgorithm,                   "NOMINALS",                         EnumTypes.ParameterDataType.String,     false, false, true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.BestFitAlgorithm,              "LEAST_SQR",                        EnumTypes.ParameterDataType.String,     false, true,  true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.UseProbeShiftHits,             "FALSE",                            EnumTypes.ParameterDataType.Bool,    false, false, true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.ProbeShift,                     "DISABLED",                         EnumTypes.ParameterDataType.String,     false, false, true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.Hits,                 isManual && isTouch ? "5" : (isManual && isScan ? "7" : "4"), EnumTypes.ParameterDataType.Int, false, true, true, isManual, ruleDataSetForHits),
                    new ParameterData(EnumTypes.ParameterTypeEnum.Extent,                   isManual && isScan  ? "5" : "2",                   EnumTypes.ParameterDataType.Double,     true,  true,  true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.UseStepLength,            "0",                                       EnumTypes.ParameterDataType.Double,     true,  isManual && isTouch,      true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.TravelSafetyDistance,     isManual ? "0" : "3",                      EnumTypes.ParameterDataType.Int,    false, true,       true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.Fillets,                  isManual ? "0.0" : "0.5",                  EnumTypes.ParameterDataType.Double,     true,  true,       true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.Direction,                "CCW",                                     EnumTypes.ParameterDataType.String,     false, isManual, true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.UseFeatureScanTemplate,       "FALSE",                            EnumTypes.ParameterDataType.Bool,    false, false, true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.FeatureScanTemplateRotation,          "BOTH",                    EnumTypes.ParameterDataType.String,     false, isManual, true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.FeatureScanTemplatePath,              "ALONG FEATURE VECTOR",    EnumTypes.ParameterDataType.String,     false, false, true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.ScanSpeed,                               "10.0",                    EnumTypes.ParameterDataType.Double,     true,  isManual, true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.TravelSpeed,                             "10.0",                    EnumTypes.ParameterDataType.Double,     true,  isManual, true),
                }
            };

            // A new object on each call. Its IsDefault of true stands in the TTP-only list but is
            // overwritten when GenerateScanCircle resets and reassigns defaults.
            return strategyData;
        }

        /// <summary>
        /// Builds the ADAPTIVE_CIRCLE_SCAN entry, reached only from GenerateScanCircle, where it
        /// sits at index 1 and becomes the default for any mode other than DCC. Its values hardly
        /// depend on mode. Only UseStandardHits changes: "TRUE" with its fifth argument true in
        /// Manual mode, and "FALSE" with false otherwise.
        /// </summary>
        private static StrategyData CreateAdaptive_CircleScanStrategy(EnumTypes.MachineModeEnum machineMode, EnumTypes.SensorTypeEnum sensorType)
        {
            // The only mode-dependent input in this strategy. The sensor is not inspected, so
            // Analog and any other non-TTP sensor give the same parameter list apart from the
            // SensorType string.
            bool isManual = machineMode == EnumTypes.MachineModeEnum.Manual;

            // Rule data set for DistributionRegion. Together with the next two it is requested
            // from DummyStrategyHelper on every call, so each adaptive circle scan built calls the
            // helper three times.
            RuleDataSet ruleDataSetForPointDensity = DummyStrategyHelper.CreateRuleDataSetForPointDensity();
            // Attached to FeatureScanSpeed below; that parameter's own value still defaults to
            // "10".
            RuleDataSet ruleDataSetForSpeed = DummyStrategyHelper.CreateRuleDataSetForScanSpeed();
            // Attached to FeatureScanAccel. All three rule sets go through the eight-argument
            // constructor with the seventh argument fixed at true, whereas the TTP circle Hits
            // entry passes isManual there.
            RuleDataSet ruleDataSetForAcceleration = DummyStrategyHelper.CreateRuleDataSetForAcceleration();

            // The longest circle list. It holds point density, sampling speed, surface data,
            // Gaussian sampling distribution and 50 adaptive points, plus template offsets: X, Y
            // and Z default to "0.0" and the template standoff to "2.0". The UserName prefix is
            // the same TTP label the other strategies here use, followed by the mapped
            // ADAPTIVE_CIRCLE_SCAN display name.
            StrategyData strategyData = new StrategyData()
            {
                MachineMode = EnumStrings.MachineModeStrings.Instance.String(machineMode),
                SensorType = EnumStrings.SensorTypeStrings.Instance.String(sensorType),
                FeatureType = EnumTypes.FeatureTypeEnum.Circle,
                ProbingPathName = "ADAPTIVE_CIRCLE_SCAN",
                DisplayProbingPathName = ConfigServerInterface.DefaultStrategiesDataMap.MapDisplayName("ADAPTIVE_CIRCLE_SCAN"),
                UserName = CommonResources.Properties.Resources.TTP_User_Strategy_Label + "_" + ConfigServerInterface.DefaultStrategiesDataMap.MapDisplayName("ADAPTIVE_CIRCLE_SCAN"),
                IsDefault = true,
                Parameters = new List<ParameterData>
                {
                    new ParameterData(EnumTypes.ParameterTypeEnum.UseProbingPathLength,          "FALSE",        EnumTypes.ParameterDataType.Bool,    false, false, false),
                    new ParameterData(EnumTypes.ParameterTypeEnum.AdditionalPoints,                "0.0",          EnumTypes.ParameterDataType.Double,     true, false, true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.ChooseDifferentStrategy,        "NONE",         EnumTypes.ParameterDataType.String,     false, false, true),

                    new ParameterData(EnumTypes.ParameterTypeEnum.UseStandardHits,                isManual ? "TRUE" : "FALSE",        EnumTypes.ParameterDataType.Bool,    false, isManual, true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.UseWorkPlaneProbeHitsOnly,    "FALSE",        EnumTypes.ParameterDataType.Bool,    false, false, true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.UseAngularDistributionHits,    "TRUE",         EnumTypes.ParameterDataType.Bool,    false,  true,  true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.FitAlgorithm,                    "NOMINALS",     EnumTypes.ParameterDataType.String,     false, false, true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.BestFitAlgorithm,               "LEAST_SQR",    EnumTypes.ParameterDataType.String,     false, true,  true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.UseProbeShiftHits,              "FALSE",        EnumTypes.ParameterDataType.Bool,    false, false,  true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.ProbeShift,                      "DISABLED",     EnumTypes.ParameterDataType.String,     false, false,  true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.Extent,                           "2",            EnumTypes.ParameterDataType.Double,     true, true,  true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.UseStepLength,                    "0",            EnumTypes.ParameterDataType.Double,     true, false,  true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.UsePointDensity,                  "FALSE",        EnumTypes.ParameterDataType.Bool,    false, true,  true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.MinSamplingInterval,              "0.1",          EnumTypes.ParameterDataType.Double,     true, true, true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.UseSpeed,                         "FALSE",        EnumTypes.ParameterDataType.Bool,    false, true,  true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.MinSamplingSpeed,                 "0.1",          EnumTypes.ParameterDataType.Double,     true, true,  true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.UseSimpleApproachRetract,        "TRUE",         EnumTypes.ParameterDataType.Bool,    false, true,  true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.SurfacePacket,                   "0.01",         EnumTypes.ParameterDataType.Double,     true, true,  true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.ThreadDirection,                 "MACHINED",    EnumTypes.ParameterDataType.String,      false,  true,  true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.AdvancedThreadPatternEnabled,     "FALSE",        EnumTypes.ParameterDataType.Bool,    false, false,  true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.UseEndPoint,                    "FALSE",        EnumTypes.ParameterDataType.Bool,    false, false,  true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.UseAngularDistributionArrows,  "FALSE",        EnumTypes.ParameterDataType.Bool,    false, false,  true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.DistributionRegion,              "6",            EnumTypes.ParameterDataType.Double,     false, false, true, true, ruleDataSetForPointDensity),
                    new ParameterData(EnumTypes.ParameterTypeEnum.FeatureScanSpeed,               "10",           EnumTypes.ParameterDataType.Double,     true,  false, true, true, ruleDataSetForSpeed),
                    new ParameterData(EnumTypes.ParameterTypeEnum.FeatureScanAccel,               "10",           EnumTypes.ParameterDataType.Double,     true,  false, true, true, ruleDataSetForAcceleration),
                    new ParameterData(EnumTypes.ParameterTypeEnum.AllowedSamplingDeviation,       "0.076",        EnumTypes.ParameterDataType.Double,     false, false, true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.UseSurfaceData,                 "DEFINED",      EnumTypes.ParameterDataType.String,     false, false, true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.SurfaceDataType,                "3 SIGMA",      EnumTypes.ParameterDataType.String,     false, false, true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.SamplingDistribution,            "GAUSSIAN",     EnumTypes.ParameterDataType.String,     false, false, true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.AdaptivePoints,                  "50",           EnumTypes.ParameterDataType.Double,     false, false, true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.UseFrictionCorrections,         "FALSE",        EnumTypes.ParameterDataType.Bool,    false, false, true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.SurfaceType,                     "CYLINDRICAL",  EnumTypes.ParameterDataType.String,     false, false, true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.FeatureScanTemplateStandoff,       "2.0",         EnumTypes.ParameterDataType.Double,     true,  false, true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.FeatureScanTemplateXOffset,        "0.0",         EnumTypes.ParameterDataType.Double,     true,  false, true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.FeatureScanTemplateYOffset,        "0.0",         EnumTypes.ParameterDataType.Double,     true,  false, true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.FeatureScanTemplateZOffset,        "0.0",         EnumTypes.ParameterDataType.Double,     true,  false, true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.FeatureScanTemplateRotation,        "BOTH",    EnumTypes.ParameterDataType.String,     false, true, true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.FeatureScanTemplatePath,            "ALONG FEATURE VECTOR",  EnumTypes.ParameterDataType.String,     false, false, true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.ScanSpeed,                             "10.0",    EnumTypes.ParameterDataType.Double,     true,  true, true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.TravelSpeed,                           "10.0",    EnumTypes.ParameterDataType.Double,     true,  true, true),
                }
            };

            // IsDefault is true on the returned object, but the only caller clears it and sets it
            // again only for modes other than DCC.
            return strategyData;
        }
        /// <summary>
        /// Builds the single-entry list for a TTP sensor. Through GenerateCircle the sensor is TTP,
        /// so isTouch is true in the builder and Hits becomes "5" for Manual or "4" for DCC.
        /// </summary>
        private static List<StrategyData> GenerateTTPCircle(EnumTypes.MachineModeEnum machineMode, EnumTypes.SensorTypeEnum sensorType)
        {
            // Collection initializer with one element, so index 0 on the next line exists.
            var result = new List<StrategyData> { CreateTTP_CircleStrategy(machineMode, sensorType) };
            // Sets the flag after construction as well as in the builder's initializer, so the
            // lone TTP circle strategy is the default for both Manual and DCC.
            result[0].IsDefault = true;
            return result;
        }

        /// <summary>
        /// Builds the two circle strategies for a non-TTP sensor and picks one default: index 0
        /// (TTP_STRATEGY) for DCC and index 1 (ADAPTIVE_CIRCLE_SCAN) for any other mode. With
        /// Manual and Analog the TTP entry here carries Hits "7" and Extent "5", because its
        /// builder reads isScan.
        /// </summary>
        private static List<StrategyData> GenerateScanCircle(EnumTypes.MachineModeEnum machineMode, EnumTypes.SensorTypeEnum sensorType)
        {
            // The order matters. The index chosen two lines down assumes the TTP strategy first
            // and the adaptive scan second; putting another builder before them would shift which
            // entry becomes default.
            var result = new List<StrategyData> { CreateTTP_CircleStrategy(machineMode, sensorType), CreateAdaptive_CircleScanStrategy(machineMode, sensorType) };
            // Both builders set IsDefault to true in their initializers, so without this reset
            // both entries would count as defaults.
            result.ForEach(strategy => strategy.IsDefault = false);
            // Picks by mode: DCC gives result[0], Manual gives result[1]. Example:
            // GenerateSingle(Manual, Analog, Circle) returns TTP_STRATEGY with IsDefault false,
            // then ADAPTIVE_CIRCLE_SCAN with IsDefault true.
            result[machineMode == EnumTypes.MachineModeEnum.DCC ? 0 : 1].IsDefault = true;

            return result;
        }
        /// <summary>
        /// Cone version of GenerateCircle: TTP gets only the TTP cone strategy and any other sensor
        /// gets three entries, giving eight cone strategies through Generate (1 + 1 + 3 + 3).
        /// </summary>
        private static List<StrategyData> GenerateCone(EnumTypes.MachineModeEnum machineMode, EnumTypes.SensorTypeEnum sensorType)
        {
            // Only the sensor decides the branch; the mode is passed on to the parameter values
            // and to the default choice.
            if (sensorType == EnumTypes.SensorTypeEnum.TTP)
            {
                // One-element list whose default mark comes from the builder's initializer.
                return GenerateTTPCone(machineMode, sensorType);
            }
            else
            {
                // Three-element list whose default depends on the mode.
                return GenerateScanCone(machineMode, sensorType);
            }
        }

        /// <summary>
        /// Builds the cone TTP_STRATEGY entry. Unlike the circle version it reads only the mode, so
        /// TTP and Analog give the same parameters apart from the SensorType string. Manual raises
        /// HitsPerLevel from "4" to "5" and ProbeNearFar from "2" to "5".
        /// </summary>
        private static StrategyData CreateTTP_ConeStrategy(EnumTypes.MachineModeEnum machineMode, EnumTypes.SensorTypeEnum sensorType)
        {
            // Chooses HitsPerLevel and ProbeNearFar, and is the fifth argument of
            // UseAngularDistributionHits, UseStepLength, TravelSafetyDistance, Fillets, template
            // rotation, ScanSpeed and TravelSpeed.
            bool isManual = machineMode == EnumTypes.MachineModeEnum.Manual;

            // No rule data sets are attached; every entry uses the six-argument constructor.
            // UseAngularDistributionHits reads "TRUE" in both modes while its fifth argument
            // follows isManual. TravelSafetyDistance stays "0" for DCC as well as Manual, where
            // the circle builder gives DCC "3".
            StrategyData strategyData = new StrategyData()
            {
                MachineMode = EnumStrings.MachineModeStrings.Instance.String(machineMode),
                SensorType = EnumStrings.SensorTypeStrings.Instance.String(sensorType),
                FeatureType = EnumTypes.FeatureTypeEnum.Cone,
                ProbingPathName = "TTP_STRATEGY",
                DisplayProbingPathName = ConfigServerInterface.DefaultStrategiesDataMap.MapDisplayName("TTP_STRATEGY"),
                UserName = CommonResources.Properties.Resources.TTP_User_Strategy_Label + "_" + ConfigServerInterface.DefaultStrategiesDataMap.MapDisplayName("TTP_STRATEGY"),
                IsDefault = true,
                Parameters = new List<ParameterData>
                {
                    new ParameterData(EnumTypes.ParameterTypeEnum.UseProbingPathLength,         "FALSE",            EnumTypes.ParameterDataType.Bool,    false, false, false),
                    new ParameterData(EnumTypes.ParameterTypeEnum.AdditionalPoints,               "0.0",              EnumTypes.ParameterDataType.Double,     true,  false, true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.ChooseDifferentStrategy,       "NONE",             EnumTypes.ParameterDataType.String,     false, false, true),

                    new ParameterData(EnumTypes.ParameterTypeEnum.UseStandardHits,               "TRUE",             EnumTypes.ParameterDataType.Bool,    false, true, true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.UseWorkPlaneProbeHitsOnly,   "FALSE",            EnumTypes.ParameterDataType.Bool,    false, false, true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.UseAngularDistributionHits,   "TRUE",             EnumTypes.ParameterDataType.Bool,    false, isManual, true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.HitsPerLevel,                    isManual ? "5" : "4",              EnumTypes.ParameterDataType.Int,    false, true, true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.Extent,                          "2",                EnumTypes.ParameterDataType.Double,     true,  true, true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.ProbeAdditionalSecondaryHitsPlane, "2",          EnumTypes.ParameterDataType.Double,     true, true, true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.ProbeNearFar,                  isManual ? "5" : "2",              EnumTypes.ParameterDataType.Int,    false, true,  true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.UseStepLength,                   "0.0",              EnumTypes.ParameterDataType.Double,     true,  isManual, true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.TravelSafetyDistance,            "0",                EnumTypes.ParameterDataType.Int,    false, isManual,       true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.Fillets,                         "0.0",              EnumTypes.ParameterDataType.Double,     true,  isManual, true),

                    new ParameterData(EnumTypes.ParameterTypeEnum.UseFeatureScanTemplate,       "FALSE",            EnumTypes.ParameterDataType.Bool,    false,  false, true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.FeatureScanTemplateRotation,          "BOTH",    EnumTypes.ParameterDataType.String,     false, isManual, true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.FeatureScanTemplatePath,              "ALONG FEATURE VECTOR",    EnumTypes.ParameterDataType.String,     false, false, true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.ScanSpeed,                              "10.0",    EnumTypes.ParameterDataType.Double,     true, isManual, true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.TravelSpeed,                            "10.0",    EnumTypes.ParameterDataType.Double,     true, isManual, true),

                }
            };

            return strategyData;
        }
        /// <summary>
        /// Builds ADAPTIVE_CONE_CONCENTRIC_CIRCLE_SCAN, which GenerateScanCone places at index 1,
        /// making it the default for any mode other than DCC. Only ProbeNearFar depends on mode:
        /// "5" for Manual, "3" otherwise.
        /// </summary>
        private static StrategyData CreateAdaptive_ConeConcentricCircleScanStrategy(EnumTypes.MachineModeEnum machineMode, EnumTypes.SensorTypeEnum sensorType)
        {
            // Read once, by the ProbeNearFar ternary; the sensor argument only feeds the
            // SensorType string.
            bool isManual = machineMode == EnumTypes.MachineModeEnum.Manual;

            // Carries the same adaptive sampling entries as the circle scan: DistributionRegion
            // "6", FeatureScanSpeed and FeatureScanAccel "10". They go through the six-argument
            // constructor, so none of them gets a rule data set. IsDefault starts true and is
            // reset by GenerateScanCone.
            StrategyData strategyData = new StrategyData()
            {
                MachineMode = EnumStrings.MachineModeStrings.Instance.String(machineMode),
                SensorType = EnumStrings.SensorTypeStrings.Instance.String(sensorType),
                FeatureType = EnumTypes.FeatureTypeEnum.Cone,
                ProbingPathName = "ADAPTIVE_CONE_CONCENTRIC_CIRCLE_SCAN",
                DisplayProbingPathName = ConfigServerInterface.DefaultStrategiesDataMap.MapDisplayName("ADAPTIVE_CONE_CONCENTRIC_CIRCLE_SCAN"),
                UserName = CommonResources.Properties.Resources.TTP_User_Strategy_Label + "_" + ConfigServerInterface.DefaultStrategiesDataMap.MapDisplayName("ADAPTIVE_CONE_CONCENTRIC_CIRCLE_SCAN"),
                IsDefault = true,
                Parameters = new List<ParameterData>
                {
                    new ParameterData(EnumTypes.ParameterTypeEnum.UseProbingPathLength,         "FALSE",  EnumTypes.ParameterDataType.Bool,    false, false,  false),
                    new ParameterData(EnumTypes.ParameterTypeEnum.AdditionalPoints,               "0.0",    EnumTypes.ParameterDataType.Double,     true,  false,  true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.ChooseDifferentStrategy,       "NONE",   EnumTypes.ParameterDataType.String,     false, false,  true),

                    new ParameterData(EnumTypes.ParameterTypeEnum.UseStandardHits,               "TRUE",     EnumTypes.ParameterDataType.Bool,    false, true,  true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.UseWorkPlaneProbeHitsOnly,   "FALSE", EnumTypes.ParameterDataType.Bool,    false, false, true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.UseAngularDistributionHits,   "TRUE",   EnumTypes.ParameterDataType.Bool,    false, false, true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.Direction,                       "CCW",   EnumTypes.ParameterDataType.String,     false, false, true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.Extent,                          "2",      EnumTypes.ParameterDataType.Double,     true,  true,  true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.ProbeAdditionalSecondaryHitsPlane, "2", EnumTypes.ParameterDataType.Double,     true,  true,  true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.ProbeNearFar,                  isManual? "5":"3",      EnumTypes.ParameterDataType.Int,     false, true,  true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.UsePointDensity,                 "FALSE",  EnumTypes.ParameterDataType.Bool,    false, true,  true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.MinSamplingInterval,             "0.1",    EnumTypes.ParameterDataType.Double,     true,  true,  true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.UseSpeed,                        "FALSE",  EnumTypes.ParameterDataType.Bool,    false, true,  true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.MinSamplingSpeed,                "0.1",    EnumTypes.ParameterDataType.Double,     true,  true,  true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.UseSimpleApproachRetract,       "TRUE",    EnumTypes.ParameterDataType.Bool,    false, true,  true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.SurfacePacket,                  "0.01",     EnumTypes.ParameterDataType.Double,     true,  true,  true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.ThreadDirection,                "MACHINED",EnumTypes.ParameterDataType.String,     false, true,  true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.AdvancedThreadPatternEnabled,    "FALSE",  EnumTypes.ParameterDataType.Bool,    false, false, true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.UseEndPoint,                   "FALSE",  EnumTypes.ParameterDataType.Bool,    false, false,  true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.UseAngularDistributionArrows, "FALSE",  EnumTypes.ParameterDataType.Bool,    false, false,  true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.DistributionRegion,             "6",      EnumTypes.ParameterDataType.Double,     false, false,  true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.FeatureScanSpeed,              "10",     EnumTypes.ParameterDataType.Double,     true,  false,  true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.FeatureScanAccel,              "10",     EnumTypes.ParameterDataType.Double,     true,  false,  true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.AllowedSamplingDeviation,      "0.076",  EnumTypes.ParameterDataType.Double,     false, false,  true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.UseSurfaceData,                "DEFINED",EnumTypes.ParameterDataType.String,     false, false,  true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.SurfaceDataType,               "3 SIGMA",EnumTypes.ParameterDataType.String,     false, false,  true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.SamplingDistribution,           "GAUSSIAN",EnumTypes.ParameterDataType.String,    false, false,  true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.AdaptivePoints,                 "50",     EnumTypes.ParameterDataType.Double,     false, false, true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.FeatureScanTemplateRotation,        "BOTH",  EnumTypes.ParameterDataType.String,     false, true,  true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.FeatureScanTemplatePath,            "ALONG FEATURE VECTOR",  EnumTypes.ParameterDataType.String,     false, false,  true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.ScanSpeed,                              "10.0",    EnumTypes.ParameterDataType.Double,     true, true, true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.TravelSpeed,                            "10.0",    EnumTypes.ParameterDataType.Double,     true, true, true),
               }
            };

            return strategyData;
        }
        /// <summary>
        /// Builds ADAPTIVE_CONE_LINE_SCAN, index 2 of the scan cone list. The index choice in
        /// GenerateScanCone (0 for DCC, 1 otherwise) never selects it. Its fifth argument is false
        /// on every entry; it sets UseEndPoint "TRUE", ThreadDirection "POLISHED" and StandOff
        /// "2.5".
        /// </summary>
        private static StrategyData CreateAdaptive_ConeLineScanStrategy(EnumTypes.MachineModeEnum machineMode, EnumTypes.SensorTypeEnum sensorType)
        {
            // Used only for ProbeNearFar, "5" in Manual and "3" otherwise, the same as the
            // concentric circle cone scan.
            bool isManual = machineMode == EnumTypes.MachineModeEnum.Manual;

            // IsDefault starts false here, the only cone builder that does so, and
            // GenerateScanCone resets it anyway. Extent is "5" and
            // ProbeAdditionalSecondaryHitsPlane "0", where the other two cone strategies use "2"
            // for both.
            StrategyData strategyData = new StrategyData()
            {
                MachineMode = EnumStrings.MachineModeStrings.Instance.String(machineMode),
                SensorType = EnumStrings.SensorTypeStrings.Instance.String(sensorType),
                FeatureType = EnumTypes.FeatureTypeEnum.Cone,
                ProbingPathName = "ADAPTIVE_CONE_LINE_SCAN",
                DisplayProbingPathName = ConfigServerInterface.DefaultStrategiesDataMap.MapDisplayName("ADAPTIVE_CONE_LINE_SCAN"),
                UserName = CommonResources.Properties.Resources.TTP_User_Strategy_Label + "_" + ConfigServerInterface.DefaultStrategiesDataMap.MapDisplayName("ADAPTIVE_CONE_LINE_SCAN"),
                IsDefault = false,
                Parameters = new List<ParameterData>
                {
                    new ParameterData(EnumTypes.ParameterTypeEnum.UseProbingPathLength,         "FALSE", EnumTypes.ParameterDataType.Bool, false, false,  false),
                    new ParameterData(EnumTypes.ParameterTypeEnum.AdditionalPoints,               "0.0",   EnumTypes.ParameterDataType.Double,  true,  false,  true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.ChooseDifferentStrategy,       "NONE",  EnumTypes.ParameterDataType.String,  false, false,  true),

                    new ParameterData(EnumTypes.ParameterTypeEnum.UseStandardHits,               "FALSE",   EnumTypes.ParameterDataType.Bool, false, false,  true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.UseWorkPlaneProbeHitsOnly,   "FALSE",   EnumTypes.ParameterDataType.Bool, false, false, true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.UseAngularDistributionHits,   "FALSE",   EnumTypes.ParameterDataType.Bool, false,  false, true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.Extent,                          "5",     EnumTypes.ParameterDataType.Double,  true,  false,  true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.ProbeAdditionalSecondaryHitsPlane, "0", EnumTypes.ParameterDataType.Double,  true,  false,  true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.ProbeNearFar,                  isManual? "5":"3",      EnumTypes.ParameterDataType.Int,  false, false,   true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.UseSimpleApproachRetract,       "FALSE",  EnumTypes.ParameterDataType.Bool, false, false, true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.SurfacePacket,                  "0.01",    EnumTypes.ParameterDataType.Double,  true, false, true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.ThreadDirection,                "POLISHED" , EnumTypes.ParameterDataType.String,  false, false, true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.UseEndPoint,                   "TRUE", EnumTypes.ParameterDataType.Bool,     false, false, true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.UseAngularDistributionArrows, "FALSE",  EnumTypes.ParameterDataType.Bool,    false, false,  true),

                    new ParameterData(EnumTypes.ParameterTypeEnum.DistributionRegion,             "6",      EnumTypes.ParameterDataType.Double,     false, false,  true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.FeatureScanSpeed,              "10",      EnumTypes.ParameterDataType.Double,     true,  false,  true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.FeatureScanAccel,              "10",      EnumTypes.ParameterDataType.Double,     true,  false,  true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.AllowedSamplingDeviation,      "0.076",   EnumTypes.ParameterDataType.Double,     false, false,  true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.SamplingDistribution,           "GAUSSIAN", EnumTypes.ParameterDataType.String,     false, false,  true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.StandOff,                        "2.5",     EnumTypes.ParameterDataType.Double,     false, false,  true),

                    new ParameterData(EnumTypes.ParameterTypeEnum.FeatureScanTemplateRotation,        "BOTH",  EnumTypes.ParameterDataType.String,     false, false,  true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.FeatureScanTemplatePath,            "ALONG FEATURE VECTOR",  EnumTypes.ParameterDataType.String,     false, false,  true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.ScanSpeed,                              "10.0",    EnumTypes.ParameterDataType.Double,     true, false, true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.TravelSpeed,                            "10.0",    EnumTypes.ParameterDataType.Double,     true, false, true),
                }
            };

            return strategyData;
        }

        /// <summary>
        /// TTP cone list with one entry. Unlike GenerateTTPCircle no flag is set after
        /// construction, so the default comes only from IsDefault = true in CreateTTP_ConeStrategy;
        /// changing that initializer would leave the TTP cone list without a default.
        /// </summary>
        private static List<StrategyData> GenerateTTPCone(EnumTypes.MachineModeEnum machineMode, EnumTypes.SensorTypeEnum sensorType)
        {
            var result = new List<StrategyData> { CreateTTP_ConeStrategy(machineMode, sensorType) };
            return result;
        }

        /// <summary>
        /// Scan cone list holding the TTP cone, the concentric circle scan and the line scan, in
        /// that order. DCC defaults to the TTP entry and other modes to the concentric circle scan.
        /// Example: GenerateSingle(DCC, Analog, Cone) returns three entries whose IsDefault flags
        /// are true, false, false.
        /// </summary>
        private static List<StrategyData> GenerateScanCone(EnumTypes.MachineModeEnum machineMode, EnumTypes.SensorTypeEnum sensorType)
        {
            // The default index below depends on this order; the line scan at index 2 is in the
            // list but never picked by it.
            var result = new List<StrategyData> { CreateTTP_ConeStrategy(machineMode, sensorType),
                                                  CreateAdaptive_ConeConcentricCircleScanStrategy(machineMode, sensorType),
                                                  CreateAdaptive_ConeLineScanStrategy(machineMode,sensorType) };
            // Clears the true left by the first two builders' initializers before one is chosen.
            result.ForEach(strategy => strategy.IsDefault = false);
            // Manual maps to index 1, the ADAPTIVE_CONE_CONCENTRIC_CIRCLE_SCAN entry; DCC maps to
            // index 0.
            result[machineMode == EnumTypes.MachineModeEnum.DCC ? 0 : 1].IsDefault = true;

            return result;
        }

        /// <summary>
        /// Cylinder dispatch: TTP gets the TTP cylinder strategy only and any other sensor gets
        /// five strategies, so Generate yields twelve cylinder entries (1 + 1 + 5 + 5).
        /// </summary>
        private static List<StrategyData> GenerateCylinder(EnumTypes.MachineModeEnum machineMode, EnumTypes.SensorTypeEnum sensorType)
        {
            // Sensor alone picks the list; mode is only forwarded.
            if (sensorType == EnumTypes.SensorTypeEnum.TTP)
            {
                // One entry, default from the builder.
                return GenerateTTPCylinder(machineMode, sensorType);
            }
            else
            {
                // Five entries, default chosen by mode.
                return GenerateScanCylinder(machineMode, sensorType);
            }
        }

        /// <summary>
        /// Builds the cylinder TTP_STRATEGY entry, first in both cylinder lists.
        /// TravelSafetyDistance is "3" only for DCC with TTP, and "0" for Manual or for DCC with
        /// Analog. The same builder therefore gives different values in the TTP list and in the
        /// scan list.
        /// </summary>
        private static StrategyData CreateTTP_CylinderStrategy(EnumTypes.MachineModeEnum machineMode, EnumTypes.SensorTypeEnum sensorType)
        {
            // Chooses HitsPerLevel ("5" or "4"), ProbeAdditionalSecondaryHitsPlane ("2" or "0")
            // and ProbeNearFar ("5" or "2"). It is also the seventh argument of the HitsPerLevel
            // entry, which carries the rule data set.
            bool isManual = machineMode == EnumTypes.MachineModeEnum.Manual;
            // Read only by TravelSafetyDistance; with Analog it is false and the value drops to
            // "0" even for DCC.
            bool isTouch = sensorType == EnumTypes.SensorTypeEnum.TTP;

            // Rule data set for HitsPerLevel, the only rule set in this strategy.
            RuleDataSet ruleDataSetForHitsPerLevel = DummyStrategyHelper.CreateRuleDataSetForHitsPerLevel();


            // ProbeAdditionalSecondaryHitsPlane uses the constructor with five booleans, all true.
            // UseAngularDistributionHits, Direction, UseStepLength, TravelSafetyDistance, Fillets,
            // template rotation, ScanSpeed and TravelSpeed take isManual as their fifth argument.
            // ProbePlane is "TRUE" with the fifth argument false.
            StrategyData strategyData = new StrategyData()
            {
                MachineMode = EnumStrings.MachineModeStrings.Instance.String(machineMode),
                SensorType = EnumStrings.SensorTypeStrings.Instance.String(sensorType),
                FeatureType = EnumTypes.FeatureTypeEnum.Cylinder,
                ProbingPathName = "TTP_STRATEGY",
                DisplayProbingPathName = ConfigServerInterface.DefaultStrategiesDataMap.MapDisplayName("TTP_STRATEGY"),
                UserName = CommonResources.Properties.Resources.TTP_User_Strategy_Label + "_" + ConfigServerInterface.DefaultStrategiesDataMap.MapDisplayName("TTP_STRATEGY"),
                IsDefault = true,
                Parameters = new List<ParameterData>
                {
                    new ParameterData(EnumTypes.ParameterTypeEnum.UseProbingPathLength,         "FALSE",            EnumTypes.ParameterDataType.Bool,    false, false,       false),
                    new ParameterData(EnumTypes.ParameterTypeEnum.AdditionalPoints,               "0.0",              EnumTypes.ParameterDataType.Double,     true,  false,       true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.ChooseDifferentStrategy,       "NONE",             EnumTypes.ParameterDataType.String,     false, false,       true),

                    new ParameterData(EnumTypes.ParameterTypeEnum.FitAlgorithm,                   "NOMINALS",         EnumTypes.ParameterDataType.String,     false, false,       true),

                    new ParameterData(EnumTypes.ParameterTypeEnum.UseStandardHits,               "TRUE",             EnumTypes.ParameterDataType.Bool,    false, true,        true),

                    new ParameterData(EnumTypes.ParameterTypeEnum.UseWorkPlaneProbeHitsOnly,   "FALSE",            EnumTypes.ParameterDataType.Bool,    false, false,       true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.UseAngularDistributionHits,   "TRUE",             EnumTypes.ParameterDataType.Bool,    false, isManual,    true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.BestFitAlgorithm,              "LEAST_SQR",        EnumTypes.ParameterDataType.String,     false, true,        true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.HitsPerLevel,             isManual? "5":"4" ,       EnumTypes.ParameterDataType.Int,    false, true,        true, isManual, ruleDataSetForHitsPerLevel),

                    new ParameterData(EnumTypes.ParameterTypeEnum.Direction,                        "CCW",              EnumTypes.ParameterDataType.String,     false, isManual,        true),

                    new ParameterData(EnumTypes.ParameterTypeEnum.ProbePlane,                      "TRUE",             EnumTypes.ParameterDataType.Bool,    false, false,        true),

                    new ParameterData(EnumTypes.ParameterTypeEnum.Extent,                           "2",              EnumTypes.ParameterDataType.Double,    true,  true,        true),

                    new ParameterData(EnumTypes.ParameterTypeEnum.ProbeAdditionalSecondaryHitsPlane, isManual? "2":"0", EnumTypes.ParameterDataType.Double,    true,  true, true, true, true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.ProbeNearFar,                   isManual? "5":"2",  EnumTypes.ParameterDataType.Int,    false, true,        true),

                    new ParameterData(EnumTypes.ParameterTypeEnum.UseStepLength,             "0",                             EnumTypes.ParameterDataType.Double,     true, isManual,       true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.TravelSafetyDistance,      !isManual && isTouch? "3" : "0",  EnumTypes.ParameterDataType.Int,    false, isManual,       true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.Fillets,                   "0.0",                           EnumTypes.ParameterDataType.Double,     true, isManual,       true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.ProbeShift,                     "DISABLED",         EnumTypes.ParameterDataType.String,     false, false,       true),

                    new ParameterData(EnumTypes.ParameterTypeEnum.UseFeatureScanTemplate,       "FALSE",            EnumTypes.ParameterDataType.Bool,    false, false,       true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.FeatureScanTemplateRotation,          "BOTH",    EnumTypes.ParameterDataType.String,     false, isManual, true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.FeatureScanTemplatePath,              "ALONG FEATURE VECTOR",    EnumTypes.ParameterDataType.String,     false, false, true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.ScanSpeed,                              "10.0",    EnumTypes.ParameterDataType.Double,     true, isManual, true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.TravelSpeed,                            "10.0",   EnumTypes.ParameterDataType.Double,     true, isManual, true),


                }
            };

            return strategyData;
        }

        /// <summary>
        /// Builds ADAPTIVE_CYLINDER_LINE_SCAN at index 1 of the scan cylinder list, which the
        /// default choice in GenerateScanCylinder (index 0 or 3) does not pick. Only ProbeNearFar
        /// varies with mode. Apart from Extent and ProbeAdditionalSecondaryHitsPlane, every entry's
        /// fifth argument is false.
        /// </summary>
        private static StrategyData CreateAdaptive_CylinderLineScanStrategy(EnumTypes.MachineModeEnum machineMode, EnumTypes.SensorTypeEnum sensorType)
        {
            // Feeds only ProbeNearFar: "5" for Manual, "3" otherwise.
            bool isManual = machineMode == EnumTypes.MachineModeEnum.Manual;

            // Extent is "0" here against "2" in the TTP cylinder entry. Perimeter and Attribute
            // appear only in this list, both "FALSE". IsDefault starts false and stays false after
            // the cylinder reset.
            StrategyData strategyData = new StrategyData()
            {
                MachineMode = EnumStrings.MachineModeStrings.Instance.String(machineMode),
                SensorType = EnumStrings.SensorTypeStrings.Instance.String(sensorType),
                FeatureType = EnumTypes.FeatureTypeEnum.Cylinder,
                ProbingPathName = "ADAPTIVE_CYLINDER_LINE_SCAN",
                DisplayProbingPathName = ConfigServerInterface.DefaultStrategiesDataMap.MapDisplayName("ADAPTIVE_CYLINDER_LINE_SCAN"),
                UserName = CommonResources.Properties.Resources.TTP_User_Strategy_Label + "_" + ConfigServerInterface.DefaultStrategiesDataMap.MapDisplayName("ADAPTIVE_CYLINDER_LINE_SCAN"),
                IsDefault = false,
                Parameters = new List<ParameterData>
                {
                    new ParameterData(EnumTypes.ParameterTypeEnum.UseProbingPathLength,         "FALSE",            EnumTypes.ParameterDataType.Bool,    false, false,       false),
                    new ParameterData(EnumTypes.ParameterTypeEnum.AdditionalPoints,               "0.0",              EnumTypes.ParameterDataType.Double,     true,  false,       true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.ChooseDifferentStrategy,       "NONE",             EnumTypes.ParameterDataType.String,     false, false,       true),

                    new ParameterData(EnumTypes.ParameterTypeEnum.FitAlgorithm,                   "NOMINALS",         EnumTypes.ParameterDataType.String,     false, false,       true),

                    new ParameterData(EnumTypes.ParameterTypeEnum.UseStandardHits,               "FALSE",            EnumTypes.ParameterDataType.Bool,    false, false,       true),

                    new ParameterData(EnumTypes.ParameterTypeEnum.UseWorkPlaneProbeHitsOnly,   "FALSE",            EnumTypes.ParameterDataType.Bool,    false, false,       true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.UseAngularDistributionHits,   "FALSE",            EnumTypes.ParameterDataType.Bool,    false, false,       true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.ProbePlane,                     "TRUE",             EnumTypes.ParameterDataType.Bool,    false, false,       true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.BestFitAlgorithm,              "LEAST_SQR",        EnumTypes.ParameterDataType.String,     false, false,       true),

                    new ParameterData(EnumTypes.ParameterTypeEnum.Direction,                       "CCW",              EnumTypes.ParameterDataType.String,     false, false,        true),

                    new ParameterData(EnumTypes.ParameterTypeEnum.Extent,                          "0",                EnumTypes.ParameterDataType.Double,     true,  true,        true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.ProbeAdditionalSecondaryHitsPlane, "0",          EnumTypes.ParameterDataType.Double,     true,  true,        true, true, true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.ProbeNearFar,                  isManual ? "5":"3" ,         EnumTypes.ParameterDataType.Int,    false, false,        true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.UseStepLength,                   "0",                EnumTypes.ParameterDataType.Double,     true,  false,       true),

                    new ParameterData(EnumTypes.ParameterTypeEnum.UseSimpleApproachRetract,        "FALSE",        EnumTypes.ParameterDataType.Bool,    false, false,       true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.SurfacePacket,                   "0.01",         EnumTypes.ParameterDataType.Double,     true,  false,       true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.ThreadDirection,                 "POLISHED",     EnumTypes.ParameterDataType.String,     false, false,       true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.UseEndPoint,                    "TRUE",         EnumTypes.ParameterDataType.Bool,    false, false,       true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.UseAngularDistributionArrows,  "FALSE",        EnumTypes.ParameterDataType.Bool,    false, false,       true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.DistributionRegion,             "6",        EnumTypes.ParameterDataType.Double,    false, false,       true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.FeatureScanSpeed,              "10",    EnumTypes.ParameterDataType.Double,    true,  false,       true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.FeatureScanAccel,              "10",    EnumTypes.ParameterDataType.Double,    true,  false,       true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.AllowedSamplingDeviation,      "0.076", EnumTypes.ParameterDataType.Double,     false, false,       true),

                    new ParameterData(EnumTypes.ParameterTypeEnum.Perimeter,                        "FALSE",        EnumTypes.ParameterDataType.Bool,    false, false,       true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.Attribute,                        "FALSE",        EnumTypes.ParameterDataType.Bool,    false, false,       true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.SamplingDistribution,       "GAUSSIAN",EnumTypes.ParameterDataType.String,     false, false,       true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.StandOff,                        "2.5",   EnumTypes.ParameterDataType.Double ,    false, false,       true),

                    new ParameterData(EnumTypes.ParameterTypeEnum.FeatureScanTemplateRotation,        "BOTH",    EnumTypes.ParameterDataType.String,     false, false, true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.FeatureScanTemplatePath,            "ALONG FEATURE VECTOR",    EnumTypes.ParameterDataType.String,     false, false, true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.ScanSpeed,                              "10.0",    EnumTypes.ParameterDataType.Double,     true, false, true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.TravelSpeed,                            "10.0",   EnumTypes.ParameterDataType.Double,     true, false, true),
                }
            };

            return strategyData;
        }

        /// <summary>
        /// Builds ADAPTIVE_CYLINDER_SPIRAL_SCAN at index 2 of the scan cylinder list. Mode and
        /// sensor only set the MachineMode and SensorType strings, so every call gives the same
        /// parameter values. Every fifth argument in its list is false.
        /// </summary>
        private static StrategyData CreateAdaptive_CylinderSpiralScanStrategy(EnumTypes.MachineModeEnum machineMode, EnumTypes.SensorTypeEnum sensorType)
        {
            // IsDefault is false here, and GenerateScanCylinder sets it false again and never
            // selects index 2.
            StrategyData strategyData = new StrategyData()
            {
                MachineMode = EnumStrings.MachineModeStrings.Instance.String(machineMode),
                SensorType = EnumStrings.SensorTypeStrings.Instance.String(sensorType),
                FeatureType = EnumTypes.FeatureTypeEnum.Cylinder,
                ProbingPathName = "ADAPTIVE_CYLINDER_SPIRAL_SCAN",
                DisplayProbingPathName = ConfigServerInterface.DefaultStrategiesDataMap.MapDisplayName("ADAPTIVE_CYLINDER_SPIRAL_SCAN"),
                UserName = CommonResources.Properties.Resources.TTP_User_Strategy_Label + "_" + ConfigServerInterface.DefaultStrategiesDataMap.MapDisplayName("ADAPTIVE_CYLINDER_SPIRAL_SCAN"),
                IsDefault = false,
                Parameters = new List<ParameterData>
                {
                    new ParameterData(EnumTypes.ParameterTypeEnum.UseProbingPathLength,         "FALSE",            EnumTypes.ParameterDataType.Bool,    false, false,       false),
                    new ParameterData(EnumTypes.ParameterTypeEnum.AdditionalPoints,               "0.0",              EnumTypes.ParameterDataType.Double,     true,  false,       true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.ChooseDifferentStrategy,       "NONE",             EnumTypes.ParameterDataType.String,     false, false,       true),

                    new ParameterData(EnumTypes.ParameterTypeEnum.FitAlgorithm,                   "NOMINALS",         EnumTypes.ParameterDataType.String,     false, false,       true),

                    new ParameterData(EnumTypes.ParameterTypeEnum.UseStandardHits,               "FALSE",            EnumTypes.ParameterDataType.Bool,    false, false,       true),

                    new ParameterData(EnumTypes.ParameterTypeEnum.UseWorkPlaneProbeHitsOnly,   "FALSE",            EnumTypes.ParameterDataType.Bool,    false, false,       true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.UseAngularDistributionHits,   "FALSE",            EnumTypes.ParameterDataType.Bool,    false, false,       true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.ProbePlane,                     "TRUE",             EnumTypes.ParameterDataType.Bool,    false, false,       true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.BestFitAlgorithm,              "LEAST_SQR",        EnumTypes.ParameterDataType.String,     false, false,       true),

                    new ParameterData(EnumTypes.ParameterTypeEnum.Direction,                       "CCW",              EnumTypes.ParameterDataType.String,     false, false,        true),

                    new ParameterData(EnumTypes.ParameterTypeEnum.Extent,                          "0",                EnumTypes.ParameterDataType.Double,     true,  false,       true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.ProbeAdditionalSecondaryHitsPlane, "0",          EnumTypes.ParameterDataType.Double,     true,  false,       true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.UseStepLength,                   "0",                EnumTypes.ParameterDataType.Double,     true,  false,       true),

                    new ParameterData(EnumTypes.ParameterTypeEnum.UsePointDensity,                  "FALSE",        EnumTypes.ParameterDataType.Bool,    false, false,       true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.MinSamplingInterval,              "0.1",          EnumTypes.ParameterDataType.Double,     true,  false,       true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.UseSpeed,                         "FALSE",        EnumTypes.ParameterDataType.Bool,    false, false,       true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.MinSamplingSpeed,                 "0.1",          EnumTypes.ParameterDataType.Double,     true,  false,       true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.UseSimpleApproachRetract,        "FALSE",        EnumTypes.ParameterDataType.Bool,    false, false,       true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.SurfacePacket,                   "0.01",         EnumTypes.ParameterDataType.Double,     true,  false,       true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.ThreadDirection,                 "POLISHED",     EnumTypes.ParameterDataType.String,     false, false,       true),

                    new ParameterData(EnumTypes.ParameterTypeEnum.AdvancedThreadPatternEnabled,     "FALSE",        EnumTypes.ParameterDataType.Bool,    false, false,       true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.UseEndPoint,                    "TRUE",         EnumTypes.ParameterDataType.Bool,    false, false,       true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.UseAngularDistributionArrows,  "FALSE",        EnumTypes.ParameterDataType.Bool,    false, false,       true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.DistributionRegion,             "6" ,        EnumTypes.ParameterDataType.Double,    false, false,       true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.FeatureScanSpeed,              "10",    EnumTypes.ParameterDataType.Double,    true,  false,       true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.FeatureScanAccel,              "10",    EnumTypes.ParameterDataType.Double,    true,  false,       true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.AllowedSamplingDeviation,      "0.076", EnumTypes.ParameterDataType.Double,     false, false,       true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.UseSurfaceData,                "DEFINED",      EnumTypes.ParameterDataType.String,     false, false,       true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.SurfaceDataType,               "3 SIGMA",      EnumTypes.ParameterDataType.String,     false, false,       true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.SamplingDistribution,           "GAUSSIAN",     EnumTypes.ParameterDataType.String,     false, false,       true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.AdaptivePoints,                 "50",    EnumTypes.ParameterDataType.Double,    false, false,       true),

                    new ParameterData(EnumTypes.ParameterTypeEnum.FeatureScanTemplateRotation,        "BOTH",  EnumTypes.ParameterDataType.String,     false, false,  true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.FeatureScanTemplatePath,            "ALONG FEATURE VECTOR",  EnumTypes.ParameterDataType.String,     false, false,  true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.ScanSpeed,                              "10.0",    EnumTypes.ParameterDataType.Double,     true, false, true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.TravelSpeed,                            "10.0",    EnumTypes.ParameterDataType.Double,     true, false, true),
                }
            };

            return strategyData;
        }

        /// <summary>
        /// Builds ADAPTIVE_CYLINDER_CONCENTRIC_CIRCLE_SCAN, index 3 of the scan cylinder list and
        /// its default for any mode other than DCC. It is the only cylinder scan builder that
        /// attaches rule data sets, and ProbeNearFar is its only mode-dependent value.
        /// </summary>
        private static StrategyData CreateAdaptive_CylinderConcentricCircleScanStrategy(EnumTypes.MachineModeEnum machineMode, EnumTypes.SensorTypeEnum sensorType)
        {
            // Read only by ProbeNearFar: "5" in Manual, "3" otherwise.
            bool isManual = machineMode == EnumTypes.MachineModeEnum.Manual;

            // Three rule sets fetched on each call, for DistributionRegion, FeatureScanSpeed and
            // FeatureScanAccel, the same pairing as the adaptive circle scan.
            RuleDataSet ruleDataSetForPointDensity = DummyStrategyHelper.CreateRuleDataSetForPointDensity();
            RuleDataSet ruleDataSetForSpeed = DummyStrategyHelper.CreateRuleDataSetForScanSpeed();
            RuleDataSet ruleDataSetForAcceleration = DummyStrategyHelper.CreateRuleDataSetForAcceleration();

            // The rule-backed entries use the eight-argument constructor with the seventh argument
            // true. ProbeAdditionalSecondaryHitsPlane uses the five-boolean form, as in the TTP
            // cylinder entry. UseEndPoint is "FALSE" with the fifth argument true, whereas the
            // line and spiral cylinder scans use "TRUE".
            StrategyData strategyData = new StrategyData()
            {
                MachineMode = EnumStrings.MachineModeStrings.Instance.String(machineMode),
                SensorType = EnumStrings.SensorTypeStrings.Instance.String(sensorType),
                FeatureType = EnumTypes.FeatureTypeEnum.Cylinder,
                ProbingPathName = "ADAPTIVE_CYLINDER_CONCENTRIC_CIRCLE_SCAN",
                DisplayProbingPathName = ConfigServerInterface.DefaultStrategiesDataMap.MapDisplayName("ADAPTIVE_CYLINDER_CONCENTRIC_CIRCLE_SCAN"),
                UserName = CommonResources.Properties.Resources.TTP_User_Strategy_Label + "_" + ConfigServerInterface.DefaultStrategiesDataMap.MapDisplayName("ADAPTIVE_CYLINDER_CONCENTRIC_CIRCLE_SCAN"),
                IsDefault = true,
                Parameters = new List<ParameterData>
                {
                    new ParameterData(EnumTypes.ParameterTypeEnum.UseProbingPathLength,         "FALSE",        EnumTypes.ParameterDataType.Bool,    false, false,       false),
                    new ParameterData(EnumTypes.ParameterTypeEnum.AdditionalPoints,               "0.0",          EnumTypes.ParameterDataType.Double,     true,  false,       true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.ChooseDifferentStrategy,       "NONE",         EnumTypes.ParameterDataType.String,     false, false,       true),

                    new ParameterData(EnumTypes.ParameterTypeEnum.FitAlgorithm,                   "NOMINALS",     EnumTypes.ParameterDataType.String,     false, false,       true),

                    new ParameterData(EnumTypes.ParameterTypeEnum.UseStandardHits,               "TRUE",        EnumTypes.ParameterDataType.Bool,    false, true,       true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.UseWorkPlaneProbeHitsOnly,   "FALSE",        EnumTypes.ParameterDataType.Bool,    false, false,       true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.UseAngularDistributionHits,   "TRUE",         EnumTypes.ParameterDataType.Bool,    false, false,       true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.BestFitAlgorithm,              "LEAST_SQR",    EnumTypes.ParameterDataType.String,     false, true,        true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.Direction,                       "CCW",          EnumTypes.ParameterDataType.String,     false, false,       true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.Extent,                          "2",            EnumTypes.ParameterDataType.Double,     true,  true,        true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.ProbeAdditionalSecondaryHitsPlane, "2",      EnumTypes.ParameterDataType.Double,     true,  true,        true, true, true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.ProbeNearFar,                  isManual? "5" : "3",     EnumTypes.ParameterDataType.Int,    false, true,       true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.UseStepLength,                   "0",            EnumTypes.ParameterDataType.Double,     true,  false,       true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.UsePointDensity,                 "FALSE",        EnumTypes.ParameterDataType.Bool,    false, true,        true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.MinSamplingInterval,             "0.1",          EnumTypes.ParameterDataType.Double,     true,  true,        true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.UseSpeed,                        "FALSE",        EnumTypes.ParameterDataType.Bool,    false, true,        true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.MinSamplingSpeed,                "0.1",          EnumTypes.ParameterDataType.Double,     true,  true,        true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.UseSimpleApproachRetract,       "TRUE",         EnumTypes.ParameterDataType.Bool,    false, true,        true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.SurfacePacket,                  "0.01",         EnumTypes.ParameterDataType.Double,     true,  true,        true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.ThreadDirection,                "MACHINED",     EnumTypes.ParameterDataType.String,     false, true,        true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.AdvancedThreadPatternEnabled,    "FALSE",        EnumTypes.ParameterDataType.Bool,    false, false,       true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.UseEndPoint,                   "FALSE",        EnumTypes.ParameterDataType.Bool,    false, true,        true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.UseAngularDistributionArrows, "FALSE",        EnumTypes.ParameterDataType.Bool,    false, false,       true),

                    new ParameterData(EnumTypes.ParameterTypeEnum.DistributionRegion,        "6",      EnumTypes.ParameterDataType.Double,    false, false,       true, true, ruleDataSetForPointDensity),
                    new ParameterData(EnumTypes.ParameterTypeEnum.FeatureScanSpeed,         "10",     EnumTypes.ParameterDataType.Double,    true,  false,       true, true, ruleDataSetForSpeed),
                    new ParameterData(EnumTypes.ParameterTypeEnum.FeatureScanAccel,         "10",     EnumTypes.ParameterDataType.Double,    true,  false,       true, true, ruleDataSetForAcceleration),

                    new ParameterData(EnumTypes.ParameterTypeEnum.AllowedSamplingDeviation,     "0.076",        EnumTypes.ParameterDataType.Double,     false, false,       true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.UseSurfaceData,               "DEFINED",        EnumTypes.ParameterDataType.String,     false, false,       true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.SurfaceDataType,              "3 SIGMA",        EnumTypes.ParameterDataType.String,     false, false,       true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.SamplingDistribution,          "GAUSSIAN",        EnumTypes.ParameterDataType.String,     false, false,       true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.AdaptivePoints,                "50",        EnumTypes.ParameterDataType.Double,     false, false,       true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.UseFrictionCorrections,       "FALSE",        EnumTypes.ParameterDataType.Bool,    false, false,       true),

                    new ParameterData(EnumTypes.ParameterTypeEnum.FeatureScanTemplateRotation,        "BOTH",  EnumTypes.ParameterDataType.String,     false, true,  true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.FeatureScanTemplatePath,            "ALONG FEATURE VECTOR",  EnumTypes.ParameterDataType.String,     false, false,  true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.ScanSpeed,                              "10.0",    EnumTypes.ParameterDataType.Double,     true, true, true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.TravelSpeed,                            "10.0",    EnumTypes.ParameterDataType.Double,     true, true, true),
                }
            };

            return strategyData;
        }

        /// <summary>
        /// Builds the thread scan under the probing path name CYLINDER_CENTERING_THREAD_SCAN, at
        /// index 4 of the scan cylinder list and never its default. It has the shortest cylinder
        /// scan list: ScanAllThreadsInOneBand is "TRUE", there is no UseEndPoint or
        /// FeatureScanAccel entry, and every fifth argument is false.
        /// </summary>
        private static StrategyData CreateAdaptive_CylinderThreadScanStrategy(EnumTypes.MachineModeEnum machineMode, EnumTypes.SensorTypeEnum sensorType)
        {
            // No value depends on mode or sensor; both only feed the MachineMode and SensorType
            // strings.
            StrategyData strategyData = new StrategyData()
            {
                MachineMode = EnumStrings.MachineModeStrings.Instance.String(machineMode),
                SensorType = EnumStrings.SensorTypeStrings.Instance.String(sensorType),
                FeatureType = EnumTypes.FeatureTypeEnum.Cylinder,
                ProbingPathName = "CYLINDER_CENTERING_THREAD_SCAN", 
                DisplayProbingPathName = ConfigServerInterface.DefaultStrategiesDataMap.MapDisplayName("CYLINDER_CENTERING_THREAD_SCAN"),
                UserName = CommonResources.Properties.Resources.TTP_User_Strategy_Label + "_" + ConfigServerInterface.DefaultStrategiesDataMap.MapDisplayName("CYLINDER_CENTERING_THREAD_SCAN"),
                IsDefault = false,
                Parameters = new List<ParameterData>
                {
                    new ParameterData(EnumTypes.ParameterTypeEnum.UseProbingPathLength,         "FALSE",        EnumTypes.ParameterDataType.Bool,    false, false,       false),
                    new ParameterData(EnumTypes.ParameterTypeEnum.AdditionalPoints,               "0.0",          EnumTypes.ParameterDataType.Double,     true,  false,       true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.ChooseDifferentStrategy,       "NONE",         EnumTypes.ParameterDataType.String,     false, false,       true),

                    new ParameterData(EnumTypes.ParameterTypeEnum.FitAlgorithm,                   "NOMINALS",     EnumTypes.ParameterDataType.String,     false, false,       true),

                    new ParameterData(EnumTypes.ParameterTypeEnum.UseStandardHits,               "FALSE",        EnumTypes.ParameterDataType.Bool,    false, false,       true),

                    new ParameterData(EnumTypes.ParameterTypeEnum.UseWorkPlaneProbeHitsOnly,   "FALSE",        EnumTypes.ParameterDataType.Bool,    false, false,       true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.UseAngularDistributionHits,   "FALSE",        EnumTypes.ParameterDataType.Bool,    false, false,       true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.ProbePlane,                     "TRUE",         EnumTypes.ParameterDataType.Bool,    false, false,       true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.BestFitAlgorithm,              "LEAST_SQR",    EnumTypes.ParameterDataType.String,     false, false,       true),

                    new ParameterData(EnumTypes.ParameterTypeEnum.Direction,                       "CCW",     EnumTypes.ParameterDataType.String,     false, false,       true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.Extent,                          "0",       EnumTypes.ParameterDataType.Double,     true,  false,       true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.ProbeAdditionalSecondaryHitsPlane, "0", EnumTypes.ParameterDataType.Double,     true,  false,       true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.UseStepLength,                   "0",       EnumTypes.ParameterDataType.Double,     true,  false,       true),

                    new ParameterData(EnumTypes.ParameterTypeEnum.DistributionRegion,             "6" ,     EnumTypes.ParameterDataType.Double,    false, false,       true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.FeatureScanSpeed,              "10",    EnumTypes.ParameterDataType.Double,    true,  false,       true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.ScanAllThreadsInOneBand,   "TRUE",        EnumTypes.ParameterDataType.Bool,     false, false,       true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.SamplingDistribution,           "GAUSSIAN", EnumTypes.ParameterDataType.String,    false, false,       true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.AdaptivePoints,              "50",    EnumTypes.ParameterDataType.Double,    false, false,       true),


                    new ParameterData(EnumTypes.ParameterTypeEnum.FeatureScanTemplateRotation,        "BOTH",  EnumTypes.ParameterDataType.String,     false, false,  true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.FeatureScanTemplatePath,            "ALONG FEATURE VECTOR",  EnumTypes.ParameterDataType.String,     false, false,  true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.ScanSpeed,                              "10.0",    EnumTypes.ParameterDataType.Double,     true, false, true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.TravelSpeed,                            "10.0",    EnumTypes.ParameterDataType.Double,     true, false, true),


                }
            };

            return strategyData;
        }

        /// <summary>
        /// TTP cylinder list with one entry; its default comes only from the builder's initializer,
        /// as in GenerateTTPCone.
        /// </summary>
        private static List<StrategyData> GenerateTTPCylinder(EnumTypes.MachineModeEnum machineMode, EnumTypes.SensorTypeEnum sensorType)
        {
            var result = new List<StrategyData> { CreateTTP_CylinderStrategy(machineMode, sensorType) };
            return result;
        }

        /// <summary>
        /// Scan cylinder list of five strategies: TTP, line scan, spiral scan, concentric circle
        /// scan, thread scan. DCC defaults to the TTP entry, any other mode to the concentric
        /// circle scan at index 3.
        /// </summary>
        private static List<StrategyData> GenerateScanCylinder(EnumTypes.MachineModeEnum machineMode, EnumTypes.SensorTypeEnum sensorType)
        {
            // The default index depends on this order; adding or moving a builder changes which
            // strategy the non-DCC index 3 lands on.
            var result = new List<StrategyData> { CreateTTP_CylinderStrategy(machineMode, sensorType),
                                                  CreateAdaptive_CylinderLineScanStrategy(machineMode, sensorType),
                                                  CreateAdaptive_CylinderSpiralScanStrategy(machineMode,sensorType),
                                                  CreateAdaptive_CylinderConcentricCircleScanStrategy(machineMode, sensorType),
                                                  CreateAdaptive_CylinderThreadScanStrategy(machineMode, sensorType)};
            // Clears the true set by the TTP and concentric circle builders' initializers.
            result.ForEach(strategy => strategy.IsDefault = false);
            // Example: GenerateSingle(Manual, Analog, Cylinder) marks result[3],
            // ADAPTIVE_CYLINDER_CONCENTRIC_CIRCLE_SCAN, as default. With DCC it marks result[0],
            // TTP_STRATEGY, whose TravelSafetyDistance is "0" because the sensor is Analog.
            result[machineMode == EnumTypes.MachineModeEnum.DCC ? 0 : 3].IsDefault = true;

            return result;
        }

        /// <summary>
        /// Ellipse has only a TTP_STRATEGY entry, built inline with no sensor branch, so each mode
        /// and sensor pair gives one default strategy and Generate returns four.
        /// </summary>
        private static List<StrategyData> GenerateEllipse(EnumTypes.MachineModeEnum machineMode, EnumTypes.SensorTypeEnum sensorType)
        {
            // Chooses Hits ("7" Manual, "5" otherwise), TravelSafetyDistance ("0" or "3") and
            // Fillets ("0.0" or "0.5"). It is also the fifth argument of the template rotation and
            // speed entries.
            bool isManual = machineMode == EnumTypes.MachineModeEnum.Manual;

            // UseStandardHits compares mode and sensor directly instead of using flags: it is
            // "FALSE" only for Manual with Analog and "TRUE" for the other three pairs Generate
            // builds. No rule data sets are attached.
            StrategyData ttpStrategy = new StrategyData()
            {
                MachineMode = EnumStrings.MachineModeStrings.Instance.String(machineMode),
                SensorType = EnumStrings.SensorTypeStrings.Instance.String(sensorType),
                FeatureType = EnumTypes.FeatureTypeEnum.Ellipse,
                ProbingPathName = "TTP_STRATEGY",
                DisplayProbingPathName = ConfigServerInterface.DefaultStrategiesDataMap.MapDisplayName("TTP_STRATEGY"),
                UserName = CommonResources.Properties.Resources.TTP_User_Strategy_Label + "_" + ConfigServerInterface.DefaultStrategiesDataMap.MapDisplayName("TTP_STRATEGY"),
                IsDefault = true,
                Parameters = new List<ParameterData>
                {
                    new ParameterData(EnumTypes.ParameterTypeEnum.UseProbingPathLength,         "FALSE",            EnumTypes.ParameterDataType.Bool,    false, false,       false),
                    new ParameterData(EnumTypes.ParameterTypeEnum.AdditionalPoints,               "0.0",              EnumTypes.ParameterDataType.Double,     true,  false,       true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.ChooseDifferentStrategy,       "NONE",             EnumTypes.ParameterDataType.String,     false, false,       true),

                    new ParameterData(EnumTypes.ParameterTypeEnum.UseStandardHits,               (machineMode == EnumTypes.MachineModeEnum.Manual && sensorType == EnumTypes.SensorTypeEnum.Analog) ? "FALSE" : "TRUE",             EnumTypes.ParameterDataType.Bool,    false, true,        true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.UseWorkPlaneProbeHitsOnly,   "FALSE",            EnumTypes.ParameterDataType.Bool,    false, false,       true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.FitAlgorithm,                   "NOMINALS",         EnumTypes.ParameterDataType.String,     false, false,       true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.Hits,                            isManual ? "7":"5"               ,EnumTypes.ParameterDataType.Int,    false, true,        true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.Extent,                          "2",                EnumTypes.ParameterDataType.Double,     true,  true,        true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.TravelSafetyDistance,            isManual ? "0" : "3",              EnumTypes.ParameterDataType.Int,    false, true,             true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.Fillets,                         isManual ? "0.0" : "0.5",          EnumTypes.ParameterDataType.Double,     true,  true,         true),

                    new ParameterData(EnumTypes.ParameterTypeEnum.UseFeatureScanTemplate,       "FALSE",            EnumTypes.ParameterDataType.Bool,    false, false, true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.FeatureScanTemplateRotation,    "BOTH",    EnumTypes.ParameterDataType.String,     false, isManual, true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.FeatureScanTemplatePath,        "ALONG FEATURE VECTOR",    EnumTypes.ParameterDataType.String,     false, false, true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.ScanSpeed,                         "10.0",    EnumTypes.ParameterDataType.Double,     true, isManual, true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.TravelSpeed,                       "10.0",    EnumTypes.ParameterDataType.Double,     true, isManual, true),
                }
            };

            // Wrapped in a one-element list; IsDefault stays true because nothing resets it.
            var strategies = new List<StrategyData> { ttpStrategy };

            return strategies;
        }

        /// <summary>
        /// Line dispatch: one TTP_STRATEGY for TTP and two strategies for any other sensor, six in
        /// total through Generate.
        /// </summary>
        private static List<StrategyData> GenerateLine(EnumTypes.MachineModeEnum machineMode, EnumTypes.SensorTypeEnum sensorType)
        {
            // Only the sensor decides the list.
            if (sensorType == EnumTypes.SensorTypeEnum.TTP)
            {
                return GenerateTTPLine(machineMode, sensorType);
            }
            else
            {
                return GenerateScanLine(machineMode, sensorType);
            }
        }

        /// <summary>
        /// Builds the line TTP_STRATEGY entry used in both line lists. Like the circle version it
        /// reads mode and sensor, so its values differ between the TTP list and the scan list. For
        /// Manual with TTP: UseStandardHits "TRUE", Hits "5", Extent "2", TravelSafetyDistance "0",
        /// Fillets "1.0".
        /// </summary>
        private static StrategyData CreateTTP_LineStrategy(EnumTypes.MachineModeEnum machineMode, EnumTypes.SensorTypeEnum sensorType)
        {
            // Fillets is "1.0" in Manual and "0.5" otherwise, the only line value chosen by mode
            // alone here.
            bool isManual = machineMode == EnumTypes.MachineModeEnum.Manual;
            // Combined with isManual for Hits and TravelSafetyDistance: DCC with TTP gives Hits
            // "2" and TravelSafetyDistance "3".
            bool isTouch = sensorType == EnumTypes.SensorTypeEnum.TTP;
            // Combined with isManual for UseStandardHits and Extent: Manual with Analog gives
            // "FALSE" and "3", any other pair gives "TRUE" and "2".
            bool isScan = sensorType == EnumTypes.SensorTypeEnum.Analog;

            // Range and Tolerance default to "1.0"; ExtendedTravel "0.0" and WhichPoint "NONE"
            // also appear in the adaptive line and edge point lists. Example for Manual with
            // Analog: UseStandardHits "FALSE", Hits "2", Extent "3", TravelSafetyDistance "3",
            // Fillets "1.0".
            StrategyData strategyData = new StrategyData()
            {
                MachineMode = EnumStrings.MachineModeStrings.Instance.String(machineMode),
                SensorType = EnumStrings.SensorTypeStrings.Instance.String(sensorType),
                FeatureType = EnumTypes.FeatureTypeEnum.Line,
                ProbingPathName = "TTP_STRATEGY",
                DisplayProbingPathName = ConfigServerInterface.DefaultStrategiesDataMap.MapDisplayName("TTP_STRATEGY"),
                UserName = CommonResources.Properties.Resources.TTP_User_Strategy_Label + "_" + ConfigServerInterface.DefaultStrategiesDataMap.MapDisplayName("TTP_STRATEGY"),
                IsDefault = true,
                Parameters = new List<ParameterData>
                {
                    new ParameterData(EnumTypes.ParameterTypeEnum.UseProbingPathLength,         "FALSE",            EnumTypes.ParameterDataType.Bool,    false, false,       false),
                    new ParameterData(EnumTypes.ParameterTypeEnum.UseDifferentStrategy,          "FALSE",            EnumTypes.ParameterDataType.Bool,    false, false,       true),

                    new ParameterData(EnumTypes.ParameterTypeEnum.AdditionalPoints,               "0.0",              EnumTypes.ParameterDataType.Double,     true,  false,       true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.ChooseDifferentStrategy,       "NONE",             EnumTypes.ParameterDataType.String,     false, false,       true),

                    new ParameterData(EnumTypes.ParameterTypeEnum.ExtendedTravel,                 "0.0",              EnumTypes.ParameterDataType.Double,     true,  false,       true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.WhichPoint,                     "NONE",             EnumTypes.ParameterDataType.String,     false, false,       true),

                    new ParameterData(EnumTypes.ParameterTypeEnum.UseStandardHits,               isManual && isScan ? "FALSE" : "TRUE",             EnumTypes.ParameterDataType.Bool,    false, true,        true),

                    new ParameterData(EnumTypes.ParameterTypeEnum.Hits,                            isManual && isTouch ? "5" : "2",             EnumTypes.ParameterDataType.Int,    false, true,             true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.Extent,                          isManual && isScan ? "3" : "2",              EnumTypes.ParameterDataType.Double,     true,  true,             true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.TravelSafetyDistance,            isManual && isTouch ? "0" : "3",             EnumTypes.ParameterDataType.Int,    false, true,             true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.Fillets,                         isManual ? "1.0" : "0.5",          EnumTypes.ParameterDataType.Double,     true,  true,         true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.Range,                           "1.0",     EnumTypes.ParameterDataType.Double,     true,  true,        true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.Tolerance,                       "1.0",      EnumTypes.ParameterDataType.Double,     true,  true,         true),

                    new ParameterData(EnumTypes.ParameterTypeEnum.FeatureScanTemplateRotation,        "BOTH",                EnumTypes.ParameterDataType.String,     false, isManual, true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.FeatureScanTemplatePath,            "ALONG FEATURE VECTOR",EnumTypes.ParameterDataType.String,     false, false,  true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.ScanSpeed,                              "10.0",    EnumTypes.ParameterDataType.Double,     true, isManual, true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.TravelSpeed,                            "10.0",    EnumTypes.ParameterDataType.Double,     true, isManual, true),
                }
            };

            return strategyData;
        }

        /// <summary>
        /// Builds ADAPTIVE_LINEAR_SCAN, index 1 of the scan line list and its default for any mode
        /// other than DCC. UseStandardHits, ThreadDirection and UseEndPoint change with mode:
        /// Manual gives "TRUE", "MACHINED", "FALSE"; other modes give "FALSE", "POLISHED", "TRUE".
        /// </summary>
        private static StrategyData CreateAdaptive_LinearScanStrategy(EnumTypes.MachineModeEnum machineMode, EnumTypes.SensorTypeEnum sensorType)
        {
            // Also chooses Extent, "2" for Manual and "3" otherwise. It is the fifth argument of
            // UseStandardHits, UseSimpleApproachRetract, SurfacePacket, ThreadDirection and the
            // template and speed entries.
            bool isManual = machineMode == EnumTypes.MachineModeEnum.Manual;

            // No rule data sets attach here even though DistributionRegion, FeatureScanSpeed and
            // FeatureScanAccel are present; all entries use the six-argument constructor.
            // IsDefault starts true and GenerateScanLine assigns it again.
            StrategyData strategyData = new StrategyData()
            {
                MachineMode = EnumStrings.MachineModeStrings.Instance.String(machineMode),
                SensorType = EnumStrings.SensorTypeStrings.Instance.String(sensorType),
                FeatureType = EnumTypes.FeatureTypeEnum.Line,
                ProbingPathName = "ADAPTIVE_LINEAR_SCAN",
                DisplayProbingPathName = ConfigServerInterface.DefaultStrategiesDataMap.MapDisplayName("ADAPTIVE_LINEAR_SCAN"),
                UserName = CommonResources.Properties.Resources.TTP_User_Strategy_Label + "_" + ConfigServerInterface.DefaultStrategiesDataMap.MapDisplayName("ADAPTIVE_LINEAR_SCAN"),
                IsDefault = true,
                Parameters = new List<ParameterData>
                {
                    new ParameterData(EnumTypes.ParameterTypeEnum.UseProbingPathLength,         "FALSE",            EnumTypes.ParameterDataType.Bool,    false, false,       false),
                    new ParameterData(EnumTypes.ParameterTypeEnum.UseDifferentStrategy,          "FALSE",            EnumTypes.ParameterDataType.Bool,    false, false,       true),

                    new ParameterData(EnumTypes.ParameterTypeEnum.AdditionalPoints,               "0.0",              EnumTypes.ParameterDataType.Double,     true,  false,       true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.ChooseDifferentStrategy,       "NONE",             EnumTypes.ParameterDataType.String,     false, false,       true),

                    new ParameterData(EnumTypes.ParameterTypeEnum.ExtendedTravel,                 "0.0",              EnumTypes.ParameterDataType.Double,     true,  false,       true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.WhichPoint,                     "NONE",             EnumTypes.ParameterDataType.String,     false, false,       true),

                    new ParameterData(EnumTypes.ParameterTypeEnum.UseStandardHits,            isManual ? "TRUE" : "FALSE",    EnumTypes.ParameterDataType.Bool,    false, isManual,        true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.FitAlgorithm,                   "NOMINALS",         EnumTypes.ParameterDataType.String,     false, false,           true),

                    new ParameterData(EnumTypes.ParameterTypeEnum.Extent,                    isManual ? "2" : "3",     EnumTypes.ParameterDataType.Double,     true,  true,            true),

                    new ParameterData(EnumTypes.ParameterTypeEnum.UseSimpleApproachRetract,       "FALSE",            EnumTypes.ParameterDataType.Bool,    false, isManual,    true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.SurfacePacket,                  "0.01",             EnumTypes.ParameterDataType.Double,     true, isManual,     true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.ThreadDirection,     isManual ? "MACHINED" : "POLISHED",    EnumTypes.ParameterDataType.String,     false, isManual,        true),

                    new ParameterData(EnumTypes.ParameterTypeEnum.UseEndPoint,        isManual ? "FALSE" : "TRUE",    EnumTypes.ParameterDataType.Bool,    false, false,        true),

                    new ParameterData(EnumTypes.ParameterTypeEnum.UseAngularDistributionArrows, "FALSE",            EnumTypes.ParameterDataType.Bool,    false, false,           true),

                    new ParameterData(EnumTypes.ParameterTypeEnum.DistributionRegion,             "6",                EnumTypes.ParameterDataType.Double,     false, false,           true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.FeatureScanSpeed,              "10",  EnumTypes.ParameterDataType.Double,     true, false,           true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.FeatureScanAccel,              "10",  EnumTypes.ParameterDataType.Double,     true, false,           true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.AllowedSamplingDeviation,      "0.076", EnumTypes.ParameterDataType.Double, false,  false,           true),

                    new ParameterData(EnumTypes.ParameterTypeEnum.SamplingDistribution,     "GAUSSIAN",    EnumTypes.ParameterDataType.String,   false, false,           true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.StandOff,                  "2.5",  EnumTypes.ParameterDataType.Double,   false, false,           true),

                    new ParameterData(EnumTypes.ParameterTypeEnum.FeatureScanTemplateRotation,        "BOTH",    EnumTypes.ParameterDataType.String,     false, isManual, true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.FeatureScanTemplatePath,            "ALONG FEATURE VECTOR",    EnumTypes.ParameterDataType.String,     false, false, true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.ScanSpeed,                              "10.0",    EnumTypes.ParameterDataType.Double,     true, isManual, true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.TravelSpeed,                            "10.0",    EnumTypes.ParameterDataType.Double,     true, isManual, true),
                }
            };

            return strategyData;
        }

        /// <summary>
        /// TTP line list of one entry; its default comes from the builder's initializer.
        /// </summary>
        private static List<StrategyData> GenerateTTPLine(EnumTypes.MachineModeEnum machineMode, EnumTypes.SensorTypeEnum sensorType)
        {
            var result = new List<StrategyData> { CreateTTP_LineStrategy(machineMode, sensorType) };
            return result;
        }

        /// <summary>
        /// Scan line list: the TTP line strategy, then the adaptive linear scan. DCC defaults to
        /// the first, any other mode to the second.
        /// </summary>
        private static List<StrategyData> GenerateScanLine(EnumTypes.MachineModeEnum machineMode, EnumTypes.SensorTypeEnum sensorType)
        {
            // The default index below relies on this two-element order.
            var result = new List<StrategyData> { CreateTTP_LineStrategy(machineMode, sensorType), CreateAdaptive_LinearScanStrategy(machineMode, sensorType) };
            // Both builders start with IsDefault true, so this reset prevents two defaults.
            result.ForEach(strategy => strategy.IsDefault = false);
            // Example: Manual with Analog marks ADAPTIVE_LINEAR_SCAN. DCC with Analog marks
            // TTP_STRATEGY, whose Hits is "2" and Extent "2".
            result[machineMode == EnumTypes.MachineModeEnum.DCC ? 0 : 1].IsDefault = true;

            return result;
        }

        /// <summary>
        /// Plane dispatch, and the only feature that forwards userDefinedOnly; the other
        /// GenerateSingle branches ignore it and return their full lists. TTP gets four strategies
        /// and any other sensor seven, or one each when userDefinedOnly is true.
        /// </summary>
        private static List<StrategyData> GeneratePlane(EnumTypes.MachineModeEnum machineMode, EnumTypes.SensorTypeEnum sensorType, bool userDefinedOnly = false)
        {
            // Branches on sensor only; the flag goes to both list builders unchanged.
            if (sensorType == EnumTypes.SensorTypeEnum.TTP)
            {
                return GenerateTTPPlane(machineMode, sensorType, userDefinedOnly);
            }
            else
            {
                return GenerateScanPlane(machineMode, sensorType, userDefinedOnly);
            }
        }

        /// <summary>
        /// Builds the plane TTP_STRATEGY entry, index 0 in both plane lists and the Manual default
        /// for TTP. Manual raises XHits and YHits from "2" to "3". ThicknessBias is "FALSE" only
        /// for Manual with Analog.
        /// </summary>
        private static StrategyData CreateTTP_PlaneStrategy(EnumTypes.MachineModeEnum machineMode, EnumTypes.SensorTypeEnum sensorType)
        {
            // Chooses XHits and YHits, and is the fifth argument of Shape, Fillets and the
            // template and speed entries.
            bool isManual = machineMode == EnumTypes.MachineModeEnum.Manual;
            // Read only by ThicknessBias, together with isManual.
            bool isScan = sensorType == EnumTypes.SensorTypeEnum.Analog;

            // Shape defaults to "SQUARE" and BiasPercent to "1" whatever the inputs. IsDefault
            // starts true, but both plane list builders reset it, so it ends true only for Manual
            // with TTP.
            StrategyData strategyData = new StrategyData()
            {
                MachineMode = EnumStrings.MachineModeStrings.Instance.String(machineMode),
                SensorType = EnumStrings.SensorTypeStrings.Instance.String(sensorType),
                FeatureType = EnumTypes.FeatureTypeEnum.Plane,
                ProbingPathName = "TTP_STRATEGY",
                DisplayProbingPathName = ConfigServerInterface.DefaultStrategiesDataMap.MapDisplayName("TTP_STRATEGY"),
                UserName = CommonResources.Properties.Resources.TTP_User_Strategy_Label + "_" + ConfigServerInterface.DefaultStrategiesDataMap.MapDisplayName("TTP_STRATEGY"),
                IsDefault = true,
                Parameters = new List<ParameterData>
                {
                    new ParameterData(EnumTypes.ParameterTypeEnum.UseProbingPathLength,         "FALSE",            EnumTypes.ParameterDataType.Bool,    false, false,       false),
                    new ParameterData(EnumTypes.ParameterTypeEnum.AdditionalPoints,               "0.0",              EnumTypes.ParameterDataType.Double,     true,  false,       true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.ChooseDifferentStrategy,       "NONE",             EnumTypes.ParameterDataType.String,     false, false,       true),

                    new ParameterData(EnumTypes.ParameterTypeEnum.UseStandardHits,               "TRUE",             EnumTypes.ParameterDataType.Bool,    false, true,        true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.Shape,                           "SQUARE",      EnumTypes.ParameterDataType.String,     false, isManual,        true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.XHits,                          isManual ? "3" : "2",              EnumTypes.ParameterDataType.Int,    false, true,             true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.YHits,                          isManual ? "3" : "2",              EnumTypes.ParameterDataType.Int,    false, true,             true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.Fillets,                         "0.0",              EnumTypes.ParameterDataType.Double,     true,  isManual,             true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.ThicknessBias,                  isManual && isScan ? "FALSE" : "TRUE",             EnumTypes.ParameterDataType.Bool,    false, true,             true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.BiasPercent,                    "1",                EnumTypes.ParameterDataType.Double,     true,  true,             true),

                    new ParameterData(EnumTypes.ParameterTypeEnum.FeatureScanTemplateRotation,  "BOTH",      EnumTypes.ParameterDataType.String,     false, isManual,        true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.FeatureScanTemplatePath,      "ALONG FEATURE VECTOR",      EnumTypes.ParameterDataType.String,     false, false,        true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.ScanSpeed,                       "10.0",  EnumTypes.ParameterDataType.Double,     true, isManual, true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.TravelSpeed,                     "10.0",  EnumTypes.ParameterDataType.Double,     true, isManual, true),
                }
            };

            return strategyData;
        }

        /// <summary>
        /// Builds TTP_PLANE_CIRCLE, at index 2 of the TTP plane list and index 5 of the scan list,
        /// and chosen as default by neither. Its values switch on Manual together with TTP. That
        /// pair gets UseStandardHits "TRUE", Shape "RADIAL", YHits "1", ScanLogScale "2", and
        /// ProbeBeginningPoints and ProbeEndPoints "TRUE". Any other pair gets "FALSE", "SQUARE",
        /// "3", "1" and "FALSE".
        /// </summary>
        private static StrategyData CreateTTP_PlaneCircleStrategy(EnumTypes.MachineModeEnum machineMode, EnumTypes.SensorTypeEnum sensorType)
        {
            // Used only together with isTouch; no value here depends on mode alone.
            bool isManual = machineMode == EnumTypes.MachineModeEnum.Manual;
            bool isTouch = sensorType == EnumTypes.SensorTypeEnum.TTP;

            // StartAngle is "0" and EndAngle "360", with Direction "CCW"; StartingSpiralDepth and
            // EndingSpiralDepth are "0". Every fifth argument in this list is false, and no rule
            // data sets are attached.
            StrategyData strategyData = new StrategyData()
            {
                MachineMode = EnumStrings.MachineModeStrings.Instance.String(machineMode),
                SensorType = EnumStrings.SensorTypeStrings.Instance.String(sensorType),
                FeatureType = EnumTypes.FeatureTypeEnum.Plane,
                ProbingPathName = "TTP_PLANE_CIRCLE",
                DisplayProbingPathName = ConfigServerInterface.DefaultStrategiesDataMap.MapDisplayName("TTP_PLANE_CIRCLE"),
                UserName = CommonResources.Properties.Resources.TTP_User_Strategy_Label + "_" + ConfigServerInterface.DefaultStrategiesDataMap.MapDisplayName("TTP_PLANE_CIRCLE"),
                IsDefault = false,
                Parameters = new List<ParameterData>
                {
                    new ParameterData(EnumTypes.ParameterTypeEnum.UseProbingPathLength,         "FALSE",            EnumTypes.ParameterDataType.Bool,    false, false,       false),
                    new ParameterData(EnumTypes.ParameterTypeEnum.AdditionalPoints,               "0.0",              EnumTypes.ParameterDataType.Double,     true,  false,       true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.ChooseDifferentStrategy,       "NONE",             EnumTypes.ParameterDataType.String,     false, false,       true),

                    new ParameterData(EnumTypes.ParameterTypeEnum.UseStandardHits,               isManual && isTouch ? "TRUE" : "FALSE",             EnumTypes.ParameterDataType.Bool,    false, false,       true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.Shape,                           isManual && isTouch ? "RADIAL": "SQUARE",      EnumTypes.ParameterDataType.String,     false, false,       true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.YHits,                          isManual && isTouch ? "1" : "3",   EnumTypes.ParameterDataType.Int,    false, false,       true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.Fillets,                         "0.0",                             EnumTypes.ParameterDataType.Double,     true,  false,           true),

                    new ParameterData(EnumTypes.ParameterTypeEnum.ProbeFinishPath,               "FALSE",            EnumTypes.ParameterDataType.Bool,    false, false,           true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.RadialAngleIncrement,          "1",                EnumTypes.ParameterDataType.Int,    false, false,           true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.FrictionRetract,                "0",                EnumTypes.ParameterDataType.Double,     true,  false,           true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.FrictionRetractStep,           "0",                EnumTypes.ParameterDataType.Double,     true,  false,           true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.CurrentStartingAngle,          "0",                EnumTypes.ParameterDataType.Int,    false, false,           true),

                    new ParameterData(EnumTypes.ParameterTypeEnum.FeatureScanTemplateStandoff,     "2.0",              EnumTypes.ParameterDataType.Double,     true,  false,           true),

                    new ParameterData(EnumTypes.ParameterTypeEnum.StartAngle,                     "0",                EnumTypes.ParameterDataType.Double,     false, false,           true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.EndAngle,                       "360",              EnumTypes.ParameterDataType.Double,     false, false,           true),

                    new ParameterData(EnumTypes.ParameterTypeEnum.Direction,                       "CCW",              EnumTypes.ParameterDataType.String,     false, false,           true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.UseLogScale,                   "FALSE",            EnumTypes.ParameterDataType.Bool,    false, false,           true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.ScanLogScale,                    isManual && isTouch ? "2":"1",          EnumTypes.ParameterDataType.Double,    true,  false,           true),

                    new ParameterData(EnumTypes.ParameterTypeEnum.ProbeBeginningPoints,          isManual && isTouch ? "TRUE":"FALSE",            EnumTypes.ParameterDataType.Bool,    false, false,           true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.ProbeEndPoints,                isManual && isTouch ? "TRUE":"FALSE",            EnumTypes.ParameterDataType.Bool,    false, false,           true),

                    new ParameterData(EnumTypes.ParameterTypeEnum.RestartAtSafetyPlane,         "FALSE",            EnumTypes.ParameterDataType.Bool,    false, false,           true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.StartingSpiralDepth,           "0",                EnumTypes.ParameterDataType.Int,    false, false,           true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.EndingSpiralDepth,             "0",                EnumTypes.ParameterDataType.Int,    false, false,           true),

                    new ParameterData(EnumTypes.ParameterTypeEnum.FeatureScanTemplateRotation,        "BOTH",  EnumTypes.ParameterDataType.String,     false, false,  true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.FeatureScanTemplatePath,            "ALONG FEATURE VECTOR",  EnumTypes.ParameterDataType.String,     false, false,  true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.ScanSpeed,                              "10.0",    EnumTypes.ParameterDataType.Double,     true, false, true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.TravelSpeed,                            "10.0",    EnumTypes.ParameterDataType.Double,     true, false, true),

                }
            };

            return strategyData;
        }

        /// <summary>
        /// Builds TTP_FREEFORM_PLANE, in both plane lists (index 1 for TTP, index 4 for scan) and
        /// never chosen as default. Only ProbeBeginningPoints and ProbeEndPoints vary: both "TRUE"
        /// for Manual with TTP, "FALSE" otherwise.
        /// </summary>
        private static StrategyData CreateTTP_FreeFormPlaneStrategy(EnumTypes.MachineModeEnum machineMode, EnumTypes.SensorTypeEnum sensorType)
        {
            // Combined with isTouch for the two endpoint entries only.
            bool isManual = machineMode == EnumTypes.MachineModeEnum.Manual;
            bool isTouch = sensorType == EnumTypes.SensorTypeEnum.TTP;

            // SearchRadius, BoxSearchLength and OpenCavityPlaneProbeRadius all default to "2.54",
            // and SearchPlaneBoundary to "0.01". UseLogScale is "TRUE" with ScanLogScale "1", and
            // UseAutoPerimeterPath is "FALSE" with type "OPENED". Every fifth argument is false.
            StrategyData strategyData = new StrategyData()
            {
                MachineMode = EnumStrings.MachineModeStrings.Instance.String(machineMode),
                SensorType = EnumStrings.SensorTypeStrings.Instance.String(sensorType),
                FeatureType = EnumTypes.FeatureTypeEnum.Plane,
                ProbingPathName = "TTP_FREEFORM_PLANE",
                DisplayProbingPathName = ConfigServerInterface.DefaultStrategiesDataMap.MapDisplayName("TTP_FREEFORM_PLANE"),
                UserName = CommonResources.Properties.Resources.TTP_User_Strategy_Label + "_" + ConfigServerInterface.DefaultStrategiesDataMap.MapDisplayName("TTP_FREEFORM_PLANE"),
                IsDefault = false,
                Parameters = new List<ParameterData>
                {
                    new ParameterData(EnumTypes.ParameterTypeEnum.UseProbingPathLength,         "FALSE",            EnumTypes.ParameterDataType.Bool,    false, false,       false),
                    new ParameterData(EnumTypes.ParameterTypeEnum.AdditionalPoints,               "0.0",              EnumTypes.ParameterDataType.Double,     true,  false,       true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.ChooseDifferentStrategy,       "NONE",             EnumTypes.ParameterDataType.String,     false, false,       true),

                    new ParameterData(EnumTypes.ParameterTypeEnum.UseStandardHits,               "FALSE",            EnumTypes.ParameterDataType.Bool,    false, false,       true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.Shape,                           "SQUARE",      EnumTypes.ParameterDataType.String,     false, false,       true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.Fillets,                         "0.0",     EnumTypes.ParameterDataType.Double,     true,  false,            true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.EndpointsInPerimeterPath,     "PERIMETER PATH",   EnumTypes.ParameterDataType.String,     false, false,            true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.PerimeterPathType,               "LINE",             EnumTypes.ParameterDataType.String,     false, false,            true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.UseAutoPerimeterPath,         "FALSE",            EnumTypes.ParameterDataType.Bool,    false, false,            true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.AutoPerimeterPathType,        "OPENED",           EnumTypes.ParameterDataType.String,     false, false,            true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.SearchPlaneBoundary,           "0.01",             EnumTypes.ParameterDataType.Double,     true,  false,            true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.OpenCavityPlaneProbeRadius,  "2.54",             EnumTypes.ParameterDataType.Double,     true,  false,            true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.SearchRadius,                   "2.54",             EnumTypes.ParameterDataType.Double,     true,  false,            true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.BoxSearchLength,               "2.54",             EnumTypes.ParameterDataType.Double,     true,  false,            true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.BoundaryProbingDirection,      "OUTER ONLY",       EnumTypes.ParameterDataType.String,     false, false,            true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.UseLogScale,                   "TRUE",            EnumTypes.ParameterDataType.Bool,    false, false,            true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.ScanLogScale,                    "1",                EnumTypes.ParameterDataType.Double,     true,  false,            true),

                    new ParameterData(EnumTypes.ParameterTypeEnum.ProbeBeginningPoints,          isManual && isTouch ? "TRUE" : "FALSE",            EnumTypes.ParameterDataType.Bool,    false, false,            true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.ProbeEndPoints,                isManual && isTouch ? "TRUE" : "FALSE",            EnumTypes.ParameterDataType.Bool,    false, false,            true),

                    new ParameterData(EnumTypes.ParameterTypeEnum.RestartAtSafetyPlane,         "FALSE",            EnumTypes.ParameterDataType.Bool,    false, false,            true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.StartingSpiralDepth,           "0",                EnumTypes.ParameterDataType.Int,    false, false,            true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.EndingSpiralDepth,             "0",                EnumTypes.ParameterDataType.Int,    false, false,            true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.InteriorScanLines,             "FALSE",            EnumTypes.ParameterDataType.Bool,    false, false,            true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.DistributionPointSetting,              "2.54",              EnumTypes.ParameterDataType.Double,    true, false,            true),

                    new ParameterData(EnumTypes.ParameterTypeEnum.FeatureScanTemplateRotation,        "BOTH",  EnumTypes.ParameterDataType.String,     false, false,  true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.FeatureScanTemplatePath,            "ALONG FEATURE VECTOR",  EnumTypes.ParameterDataType.String,     false, false,  true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.ScanSpeed,                              "10.0",    EnumTypes.ParameterDataType.Double,     true, false, true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.TravelSpeed,                            "10.0",    EnumTypes.ParameterDataType.Double,     true, false, true),

                }
            };

            return strategyData;
        }

        /// <summary>
        /// Builds TTP_USERDEFINED_PLANE. It is the one strategy GeneratePlane returns when
        /// userDefinedOnly is true, and the only one marked IsUserDefined. In the full lists it
        /// comes last, index 3 for TTP and index 6 for scan, and is the DCC default in both. Mode
        /// and sensor only fill the MachineMode and SensorType strings.
        /// </summary>
        private static StrategyData CreateTTP_UserDefinedPlaneStrategy(EnumTypes.MachineModeEnum machineMode, EnumTypes.SensorTypeEnum sensorType)
        {
            // ChooseDifferentStrategy is "ACTUAL" here, where the other strategies use "NONE". The
            // final UserInput entry has ParameterDataType.UserVariable and gets IsHidden through
            // an object initializer after construction. IsDefault starts false, and with
            // userDefinedOnly true nothing changes it.
            StrategyData strategyData = new StrategyData()
            {
                MachineMode = EnumStrings.MachineModeStrings.Instance.String(machineMode),
                SensorType = EnumStrings.SensorTypeStrings.Instance.String(sensorType),
                FeatureType = EnumTypes.FeatureTypeEnum.Plane,
                ProbingPathName = "TTP_USERDEFINED_PLANE",
                DisplayProbingPathName = ConfigServerInterface.DefaultStrategiesDataMap.MapDisplayName("TTP_USERDEFINED_PLANE"),
                UserName = CommonResources.Properties.Resources.TTP_User_Strategy_Label + "_" + ConfigServerInterface.DefaultStrategiesDataMap.MapDisplayName("TTP_USERDEFINED_PLANE"),
                IsDefault = false,
                IsUserDefined = true,
                Parameters = new List<ParameterData>
                {
                    new ParameterData(EnumTypes.ParameterTypeEnum.UseProbingPathLength,         "FALSE",     EnumTypes.ParameterDataType.Bool,    false, false, false),
                    new ParameterData(EnumTypes.ParameterTypeEnum.AdditionalPoints,               "0.0",       EnumTypes.ParameterDataType.Double,     true,  false, true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.ChooseDifferentStrategy,       "ACTUAL",    EnumTypes.ParameterDataType.String,     false, false, true),


                    new ParameterData(EnumTypes.ParameterTypeEnum.FeatureScanTemplateRotation,  "BOTH",      EnumTypes.ParameterDataType.String,     false, false, true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.FeatureScanTemplatePath,      "ALONG FEATURE VECTOR",      EnumTypes.ParameterDataType.String,     false, false, true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.ScanSpeed,                       "10.0",   EnumTypes.ParameterDataType.Double,     true, false, true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.TravelSpeed,                     "10.0",   EnumTypes.ParameterDataType.Double,     true, false, true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.UserInput,                       "",     EnumTypes.ParameterDataType.UserVariable, true, false, true){ IsHidden = true },
                }
            };

            return strategyData;
        }

        /// <summary>
        /// Builds ADAPTIVE_FREEFORM_PLANE_SCAN, index 1 of the scan plane list and its default for
        /// any mode other than DCC. No value depends on mode or sensor. UseAutoPerimeterPath is
        /// "TRUE" with AutoPerimeterPathType "CLOSED", where the TTP free form plane has "FALSE"
        /// and "OPENED".
        /// </summary>
        private static StrategyData CreateAdaptive_FreeFormPlaneStrategy(EnumTypes.MachineModeEnum machineMode, EnumTypes.SensorTypeEnum sensorType)
        {
            // BoundarySurfaceBoundary holds "2.5" tagged as a String type, and SpiralScanStep "5"
            // appears only in this list. Fifth arguments are true for UseSimpleApproachRetract,
            // SurfacePacket, ThreadDirection, PerimeterPath, template rotation, ScanSpeed and
            // TravelSpeed, and false elsewhere.
            StrategyData strategyData = new StrategyData()
            {
                MachineMode = EnumStrings.MachineModeStrings.Instance.String(machineMode),
                SensorType = EnumStrings.SensorTypeStrings.Instance.String(sensorType),
                FeatureType = EnumTypes.FeatureTypeEnum.Plane,
                ProbingPathName = "ADAPTIVE_FREEFORM_PLANE_SCAN",
                DisplayProbingPathName = ConfigServerInterface.DefaultStrategiesDataMap.MapDisplayName("ADAPTIVE_FREEFORM_PLANE_SCAN"),
                UserName = CommonResources.Properties.Resources.TTP_User_Strategy_Label + "_" + ConfigServerInterface.DefaultStrategiesDataMap.MapDisplayName("ADAPTIVE_FREEFORM_PLANE_SCAN"),
                IsDefault = true,
                Parameters = new List<ParameterData>
                {
                    new ParameterData(EnumTypes.ParameterTypeEnum.UseProbingPathLength,         "FALSE",            EnumTypes.ParameterDataType.Bool,    false, false, false),
                    new ParameterData(EnumTypes.ParameterTypeEnum.AdditionalPoints,               "0.0",              EnumTypes.ParameterDataType.Double,     true,  false, true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.ChooseDifferentStrategy,       "NONE",             EnumTypes.ParameterDataType.String,     false, false, true),

                    new ParameterData(EnumTypes.ParameterTypeEnum.UseStandardHits,               "TRUE",             EnumTypes.ParameterDataType.Bool,    false, false, true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.Shape,                           "SQUARE",           EnumTypes.ParameterDataType.String,     false, false, true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.Fillets,                         "0.0",              EnumTypes.ParameterDataType.Double,     true,  false, true),

                    new ParameterData(EnumTypes.ParameterTypeEnum.UseSimpleApproachRetract,       "FALSE",            EnumTypes.ParameterDataType.Bool,    false, true, true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.SurfacePacket,                  "0.01",             EnumTypes.ParameterDataType.Double,     true, true, true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.ThreadDirection,                "MACHINED",         EnumTypes.ParameterDataType.String,     false, true, true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.AdvancedThreadPatternEnabled,    "FALSE",            EnumTypes.ParameterDataType.Bool,    false, false, true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.UseEndPoint,                   "TRUE",            EnumTypes.ParameterDataType.Bool,    false, false, true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.UseAngularDistributionArrows, "FALSE",            EnumTypes.ParameterDataType.Bool,    false, false, true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.DistributionRegion,             "6",                EnumTypes.ParameterDataType.Double,     false, false, true),

                    new ParameterData(EnumTypes.ParameterTypeEnum.FeatureScanSpeed,              "10",               EnumTypes.ParameterDataType.Double,     true, false, true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.FeatureScanAccel,              "10",               EnumTypes.ParameterDataType.Double,     true, false, true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.AllowedSamplingDeviation,      "0.076",              EnumTypes.ParameterDataType.Double,     false, false, true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.SurfaceDataType,               "3 SIGMA",         EnumTypes.ParameterDataType.String,     false, false, true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.SamplingDistribution,           "GAUSSIAN",         EnumTypes.ParameterDataType.String,     false, false, true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.BoundarySurfaceBoundary,       "2.5",              EnumTypes.ParameterDataType.String,     false, false, true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.PerimeterPath,                  "PERIMETER PATH",   EnumTypes.ParameterDataType.String,     false, true, true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.PerimeterPathType,               "LINE",             EnumTypes.ParameterDataType.String,     false, false, true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.UseAutoPerimeterPath,         "TRUE",             EnumTypes.ParameterDataType.Bool,    false, false, true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.AutoPerimeterPathType,        "CLOSED",           EnumTypes.ParameterDataType.String,     false, false, true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.SearchPlaneBoundary,           "0.01",             EnumTypes.ParameterDataType.Double,     true, false, true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.OpenCavityPlaneProbeRadius,  "2.54",             EnumTypes.ParameterDataType.Double,     true, false, true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.SearchRadius,                   "2.54",             EnumTypes.ParameterDataType.Double,     true, false, true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.BoxSearchLength,               "2.54",             EnumTypes.ParameterDataType.Double,     true, false, true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.BoundaryProbingDirection,      "OUTER ONLY",       EnumTypes.ParameterDataType.String,     false, false, true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.UseLogScale,                   "TRUE",            EnumTypes.ParameterDataType.Bool,    false, false, true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.ScanLogScale,                    "1",                EnumTypes.ParameterDataType.Double,     true,  false, true),

                    new ParameterData(EnumTypes.ParameterTypeEnum.InteriorScanLines,             "FALSE",            EnumTypes.ParameterDataType.Bool,    false, false, true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.DistributionPointSetting,      "2.54",             EnumTypes.ParameterDataType.Double,     true,  false, true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.SpiralScanStep,                "5",                EnumTypes.ParameterDataType.Double,     false, false, true),

                    new ParameterData(EnumTypes.ParameterTypeEnum.FeatureScanTemplateRotation,        "BOTH",  EnumTypes.ParameterDataType.String,     false, true,  true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.FeatureScanTemplatePath,            "ALONG FEATURE VECTOR",  EnumTypes.ParameterDataType.String,     false, false,  true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.ScanSpeed,                              "10.0",    EnumTypes.ParameterDataType.Double,     true, true, true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.TravelSpeed,                            "10.0",    EnumTypes.ParameterDataType.Double,     true, true, true),
                }
            };

            return strategyData;
        }

        /// <summary>
        /// Builds ADAPTIVE_PLANE_CIRCLE_SCAN, index 2 of the scan plane list, not chosen as
        /// default. ScanLogScale is "2" for Manual with TTP and "1" for every other pair; no other
        /// value depends on the inputs.
        /// </summary>
        private static StrategyData CreateAdaptive_PlaneCircleScanStrategy(EnumTypes.MachineModeEnum machineMode, EnumTypes.SensorTypeEnum sensorType)
        {
            // Read only in the ScanLogScale ternary, together with isTouch.
            bool isManual = machineMode == EnumTypes.MachineModeEnum.Manual;
            bool isTouch = sensorType == EnumTypes.SensorTypeEnum.TTP;

            // Shares the angle settings of TTP_PLANE_CIRCLE: StartAngle "0", EndAngle "360",
            // RadialAngleIncrement "1" and Direction "CCW". It adds the scan sampling entries, and
            // every fifth argument is false.
            StrategyData strategyData = new StrategyData()
            {
                MachineMode = EnumStrings.MachineModeStrings.Instance.String(machineMode),
                SensorType = EnumStrings.SensorTypeStrings.Instance.String(sensorType),
                FeatureType = EnumTypes.FeatureTypeEnum.Plane,
                ProbingPathName = "ADAPTIVE_PLANE_CIRCLE_SCAN",
                DisplayProbingPathName = ConfigServerInterface.DefaultStrategiesDataMap.MapDisplayName("ADAPTIVE_PLANE_CIRCLE_SCAN"),
                UserName = CommonResources.Properties.Resources.TTP_User_Strategy_Label + "_" + ConfigServerInterface.DefaultStrategiesDataMap.MapDisplayName("ADAPTIVE_PLANE_CIRCLE_SCAN"),
                IsDefault = false,
                Parameters = new List<ParameterData>
                {
                    new ParameterData(EnumTypes.ParameterTypeEnum.UseProbingPathLength,         "FALSE",            EnumTypes.ParameterDataType.Bool,    false, false, false),
                    new ParameterData(EnumTypes.ParameterTypeEnum.AdditionalPoints,               "0.0",              EnumTypes.ParameterDataType.Double,     true,  false, true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.ChooseDifferentStrategy,       "NONE",             EnumTypes.ParameterDataType.String,     false, false, true),

                    new ParameterData(EnumTypes.ParameterTypeEnum.UseStandardHits,               "FALSE",            EnumTypes.ParameterDataType.Bool,    false, false, true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.Shape,                           "SQUARE",           EnumTypes.ParameterDataType.String,     false, false, true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.Fillets,                         "0.0",              EnumTypes.ParameterDataType.Double,     true,  false, true),

                    new ParameterData(EnumTypes.ParameterTypeEnum.UseSimpleApproachRetract,       "FALSE",            EnumTypes.ParameterDataType.Bool,    false, false, true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.SurfacePacket,                  "0.01",             EnumTypes.ParameterDataType.Double,     true, false, true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.ThreadDirection,                "POLISHED",         EnumTypes.ParameterDataType.String,     false, false, true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.ProbeFinishPath,               "FALSE",            EnumTypes.ParameterDataType.Bool,    false, false, true),

                    new ParameterData(EnumTypes.ParameterTypeEnum.AdvancedThreadPatternEnabled,    "FALSE",            EnumTypes.ParameterDataType.Bool,    false, false, true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.UseEndPoint,                   "TRUE",             EnumTypes.ParameterDataType.Bool,    false, false, true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.UseAngularDistributionArrows, "FALSE",            EnumTypes.ParameterDataType.Bool,    false, false, true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.DistributionRegion,             "6",                EnumTypes.ParameterDataType.Double,     false, false, true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.FeatureScanSpeed,              "10",               EnumTypes.ParameterDataType.Double,     true,  false, true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.FeatureScanAccel,              "10",               EnumTypes.ParameterDataType.Double,     true,  false, true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.AllowedSamplingDeviation,      "0.076",            EnumTypes.ParameterDataType.Double,     false, false, true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.SurfaceDataType,               "3 SIGMA",         EnumTypes.ParameterDataType.String,     false, false, true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.SamplingDistribution,           "GAUSSIAN",         EnumTypes.ParameterDataType.String,     false, false, true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.BoundarySurfaceBoundary,       "2.5",              EnumTypes.ParameterDataType.String,     false, false, true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.RadialAngleIncrement,          "1",                EnumTypes.ParameterDataType.Int,    false, false, true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.FrictionRetract,                "0",                EnumTypes.ParameterDataType.Double,     true,  false, true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.FrictionRetractStep,           "0",                EnumTypes.ParameterDataType.Double,     true,  false, true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.CurrentStartingAngle,          "0",                EnumTypes.ParameterDataType.Int,    false, false, true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.FeatureScanTemplateStandoff,     "2.0",              EnumTypes.ParameterDataType.Double,     true,  false, true),

                    new ParameterData(EnumTypes.ParameterTypeEnum.StartAngle,                     "0",                EnumTypes.ParameterDataType.Double,     false, false, true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.EndAngle,                       "360",              EnumTypes.ParameterDataType.Double,     false, false, true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.Direction,                       "CCW",              EnumTypes.ParameterDataType.String,     false, false, true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.UseLogScale,                   "FALSE",            EnumTypes.ParameterDataType.Bool,    false, false, true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.ScanLogScale,                    isManual && isTouch ? "2" : "1",            EnumTypes.ParameterDataType.Double,    true, false, true),

                    new ParameterData(EnumTypes.ParameterTypeEnum.FeatureScanTemplateRotation,        "BOTH",  EnumTypes.ParameterDataType.String,     false, false,  true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.FeatureScanTemplatePath,            "ALONG FEATURE VECTOR",  EnumTypes.ParameterDataType.String,     false, false,  true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.ScanSpeed,                              "10.0",    EnumTypes.ParameterDataType.Double,     true, false, true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.TravelSpeed,                            "10.0",    EnumTypes.ParameterDataType.Double,     true, false, true),

                }
            };

            return strategyData;
        }

        /// <summary>
        /// Builds ADAPTIVE_PLANE_LINE_SCAN, index 3 of the scan plane list and never default. No
        /// value depends on mode or sensor; YHits is fixed at "3" and every fifth argument is
        /// false.
        /// </summary>
        private static StrategyData CreateAdaptive_PlaneLineScanStrategy(EnumTypes.MachineModeEnum machineMode, EnumTypes.SensorTypeEnum sensorType)
        {
            // IsDefault is false from the initializer and again after the plane list reset.
            StrategyData strategyData = new StrategyData()
            {
                MachineMode = EnumStrings.MachineModeStrings.Instance.String(machineMode),
                SensorType = EnumStrings.SensorTypeStrings.Instance.String(sensorType),
                FeatureType = EnumTypes.FeatureTypeEnum.Plane,
                ProbingPathName = "ADAPTIVE_PLANE_LINE_SCAN",
                DisplayProbingPathName = ConfigServerInterface.DefaultStrategiesDataMap.MapDisplayName("ADAPTIVE_PLANE_LINE_SCAN"),
                UserName = CommonResources.Properties.Resources.TTP_User_Strategy_Label + "_" + ConfigServerInterface.DefaultStrategiesDataMap.MapDisplayName("ADAPTIVE_PLANE_LINE_SCAN"),
                IsDefault = false,
                Parameters = new List<ParameterData>
                {
                    new ParameterData(EnumTypes.ParameterTypeEnum.UseProbingPathLength,         "FALSE",            EnumTypes.ParameterDataType.Bool,    false, false, false),
                    new ParameterData(EnumTypes.ParameterTypeEnum.AdditionalPoints,               "0.0",              EnumTypes.ParameterDataType.Double,     true,  false, true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.ChooseDifferentStrategy,       "NONE",             EnumTypes.ParameterDataType.String,     false, false, true),

                    new ParameterData(EnumTypes.ParameterTypeEnum.UseStandardHits,               "FALSE",            EnumTypes.ParameterDataType.Bool,    false, false, true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.Shape,                           "SQUARE",           EnumTypes.ParameterDataType.String,     false, false, true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.YHits,                          "3",                EnumTypes.ParameterDataType.Int,    false, false, true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.Fillets,                         "0.0",              EnumTypes.ParameterDataType.Double,     true,  false, true),

                    new ParameterData(EnumTypes.ParameterTypeEnum.UseSimpleApproachRetract,       "FALSE",            EnumTypes.ParameterDataType.Bool,    false, false, true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.SurfacePacket,                  "0.01",             EnumTypes.ParameterDataType.Double,     true, false, true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.ThreadDirection,                "POLISHED",         EnumTypes.ParameterDataType.String,     false, false, true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.UseEndPoint,                   "TRUE",             EnumTypes.ParameterDataType.Bool,    false, false, true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.UseAngularDistributionArrows, "FALSE",            EnumTypes.ParameterDataType.Bool,    false, false, true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.DistributionRegion,             "6",                EnumTypes.ParameterDataType.Double,     false, false, true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.FeatureScanSpeed,              "10",               EnumTypes.ParameterDataType.Double,     true,  false, true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.FeatureScanAccel,              "10",               EnumTypes.ParameterDataType.Double,     true,  false, true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.AllowedSamplingDeviation,      "0.076",            EnumTypes.ParameterDataType.Double,     false, false, true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.SurfaceDataType,               "3 SIGMA",         EnumTypes.ParameterDataType.String,     false, false, true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.SamplingDistribution,           "GAUSSIAN",         EnumTypes.ParameterDataType.String,     false, false, true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.BoundarySurfaceBoundary,       "2.5",              EnumTypes.ParameterDataType.String,     false, false, true),

                    new ParameterData(EnumTypes.ParameterTypeEnum.FeatureScanTemplateRotation,        "BOTH",  EnumTypes.ParameterDataType.String,     false, false,  true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.FeatureScanTemplatePath,            "ALONG FEATURE VECTOR",  EnumTypes.ParameterDataType.String,     false, false,  true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.ScanSpeed,                              "10.0",    EnumTypes.ParameterDataType.Double,     true, false, true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.TravelSpeed,                            "10.0",    EnumTypes.ParameterDataType.Double,     true, false, true),

                }
            };

            return strategyData;
        }

        /// <summary>
        /// TTP plane list. With userDefinedOnly false it holds TTP_STRATEGY, TTP_FREEFORM_PLANE,
        /// TTP_PLANE_CIRCLE and TTP_USERDEFINED_PLANE; DCC defaults to the user-defined entry at
        /// index 3 and Manual to TTP_STRATEGY at index 0. With userDefinedOnly true it holds only
        /// the user-defined entry, whose IsDefault stays false.
        /// </summary>
        private static List<StrategyData> GenerateTTPPlane(EnumTypes.MachineModeEnum machineMode, EnumTypes.SensorTypeEnum sensorType, bool userDefinedOnly = false)
        {
            // Built with Add rather than an initializer so the first three entries can be skipped.
            List<StrategyData> results = new List<StrategyData>();
            // Skipping these entries is why the default index below is valid only when
            // userDefinedOnly is false.
            if (!userDefinedOnly)
            {
                results.Add(CreateTTP_PlaneStrategy(machineMode, sensorType));
                results.Add(CreateTTP_FreeFormPlaneStrategy(machineMode, sensorType));
                results.Add(CreateTTP_PlaneCircleStrategy(machineMode, sensorType));
            }
            // Added in both cases and always last, so in the full list it sits at index 3.
            results.Add(CreateTTP_UserDefinedPlaneStrategy(machineMode, sensorType));

            // Guarded by the same flag because the one-element list has no index 3; reading
            // results[3] there would throw ArgumentOutOfRangeException.
            if (!userDefinedOnly)
            {
                // Clears the true left by CreateTTP_PlaneStrategy's initializer.
                results.ForEach(strategy => strategy.IsDefault = false);
                // Example: GenerateSingle(DCC, TTP, Plane) marks results[3],
                // TTP_USERDEFINED_PLANE. GenerateSingle(Manual, TTP, Plane) marks results[0],
                // TTP_STRATEGY with XHits and YHits "3".
                results[machineMode == EnumTypes.MachineModeEnum.DCC ? 3 : 0].IsDefault = true;
            }

            return results;
        }

        /// <summary>
        /// Scan plane list of seven strategies in the full case: TTP_STRATEGY, the three adaptive
        /// plane scans, TTP_FREEFORM_PLANE, TTP_PLANE_CIRCLE and the user-defined plane. DCC
        /// defaults to the user-defined entry at index 6, any other mode to
        /// ADAPTIVE_FREEFORM_PLANE_SCAN at index 1. With userDefinedOnly true only the user-defined
        /// entry is returned.
        /// </summary>
        private static List<StrategyData> GenerateScanPlane(EnumTypes.MachineModeEnum machineMode, EnumTypes.SensorTypeEnum sensorType, bool userDefinedOnly = false)
        {
            List<StrategyData> results = new List<StrategyData>();
            if (!userDefinedOnly)
            {
                // This order fixes the default choice below: 0 TTP_STRATEGY, 1 adaptive free form,
                // 2 adaptive plane circle, 3 adaptive plane line, 4 TTP free form, 5 TTP plane
                // circle.
                results.Add(CreateTTP_PlaneStrategy(machineMode, sensorType));
                results.Add(CreateAdaptive_FreeFormPlaneStrategy(machineMode, sensorType));
                results.Add(CreateAdaptive_PlaneCircleScanStrategy(machineMode, sensorType));
                results.Add(CreateAdaptive_PlaneLineScanStrategy(machineMode, sensorType));
                // The TTP free form and plane circle builders get the non-TTP sensor here. Their
                // Manual-and-TTP tests are therefore false and they take the second values, for
                // example Shape "SQUARE" and YHits "3".
                results.Add(CreateTTP_FreeFormPlaneStrategy(machineMode, sensorType));
                results.Add(CreateTTP_PlaneCircleStrategy(machineMode, sensorType));
            }
            // Always added last: index 6 in the full list, or index 0 when userDefinedOnly is
            // true.
            results.Add(CreateTTP_UserDefinedPlaneStrategy(machineMode, sensorType));

            // Same guard as in the TTP plane list; with a single entry, results[6] would be out of
            // range.
            if (!userDefinedOnly)
            {
                // Clears the true set by CreateTTP_PlaneStrategy and
                // CreateAdaptive_FreeFormPlaneStrategy.
                results.ForEach(strategy => strategy.IsDefault = false);
                // Example: Manual with Analog marks results[1], ADAPTIVE_FREEFORM_PLANE_SCAN; DCC
                // with Analog marks results[6], TTP_USERDEFINED_PLANE.
                results[machineMode == EnumTypes.MachineModeEnum.DCC ? 6 : 1].IsDefault = true;
            }

            return results;
        }

		/// <summary>
		/// Surface point has one TTP_STRATEGY for every pair, with TravelSafetyDistance "3" and
		/// Fillets "0.5" fixed whatever the mode. Only the template rotation and speed entries take
		/// isManual as their fifth argument.
		/// </summary>
		private static List<StrategyData> GenerateSurfacePoint(EnumTypes.MachineModeEnum machineMode, EnumTypes.SensorTypeEnum sensorType)
        {
            // Feeds only the fifth argument of the template rotation, ScanSpeed and TravelSpeed
            // entries.
            bool isManual = machineMode == EnumTypes.MachineModeEnum.Manual;

            // UseDifferentStrategy "FALSE" appears here as in several point and line lists.
            // IsDefault true is kept because nothing resets it.
            StrategyData ttpStrategy = new StrategyData()
            {
                MachineMode = EnumStrings.MachineModeStrings.Instance.String(machineMode),
                SensorType = EnumStrings.SensorTypeStrings.Instance.String(sensorType),
                FeatureType = EnumTypes.FeatureTypeEnum.SurfacePoint,
                ProbingPathName = "TTP_STRATEGY",
                DisplayProbingPathName = ConfigServerInterface.DefaultStrategiesDataMap.MapDisplayName("TTP_STRATEGY"),
                UserName = CommonResources.Properties.Resources.TTP_User_Strategy_Label + "_" + ConfigServerInterface.DefaultStrategiesDataMap.MapDisplayName("TTP_STRATEGY"),
                IsDefault = true,
                Parameters = new List<ParameterData>
                {
                    new ParameterData(EnumTypes.ParameterTypeEnum.UseProbingPathLength,         "FALSE",            EnumTypes.ParameterDataType.Bool,    false, false,       false),
                    new ParameterData(EnumTypes.ParameterTypeEnum.UseDifferentStrategy,          "FALSE",            EnumTypes.ParameterDataType.Bool,    false, false,       true),

                    new ParameterData(EnumTypes.ParameterTypeEnum.AdditionalPoints,               "0.0",              EnumTypes.ParameterDataType.Double,     true,  false,       true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.ChooseDifferentStrategy,       "NONE",             EnumTypes.ParameterDataType.String,     false, false,       true),

                    new ParameterData(EnumTypes.ParameterTypeEnum.UseStandardHits,               "TRUE",             EnumTypes.ParameterDataType.Bool,    false, true,        true),

                    new ParameterData(EnumTypes.ParameterTypeEnum.TravelSafetyDistance,            "3",                EnumTypes.ParameterDataType.Int,    false, true,             true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.Fillets,                         "0.5",              EnumTypes.ParameterDataType.Double,     true,  true,             true),

                    new ParameterData(EnumTypes.ParameterTypeEnum.FeatureScanTemplateRotation,  "BOTH",      EnumTypes.ParameterDataType.String,     false, isManual,        true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.FeatureScanTemplatePath,      "ALONG FEATURE VECTOR",      EnumTypes.ParameterDataType.String,     false, false,        true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.ScanSpeed,                       "10.0",  EnumTypes.ParameterDataType.Double,     true, isManual, true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.TravelSpeed,                     "10.0",  EnumTypes.ParameterDataType.Double,     true, isManual, true),

                }
            };

            // Generate therefore yields four surface point strategies, one per mode and sensor
            // pair, each marked default.
            var strategies = new List<StrategyData> { ttpStrategy };

            return strategies;
        }

        /// <summary>
        /// Edge point: one TTP_STRATEGY per pair. Mode swaps Extent ("2.0" Manual, "1.0" otherwise)
        /// and TravelSafetyDistance ("1" Manual, "5" otherwise); Endpoints is "SURFACE".
        /// </summary>
        private static List<StrategyData> GenerateEdgePoint(EnumTypes.MachineModeEnum machineMode, EnumTypes.SensorTypeEnum sensorType)
        {
            // Besides those two values, it supplies the fifth argument of the template rotation,
            // ScanSpeed and TravelSpeed entries.
            bool isManual = machineMode == EnumTypes.MachineModeEnum.Manual;

            // Includes ExtendedTravel and WhichPoint like the line strategies, and Range "1.0"
            // without Tolerance. No rule data sets are attached, and the sensor is not read.
            StrategyData ttpStrategy = new StrategyData()
            {
                MachineMode = EnumStrings.MachineModeStrings.Instance.String(machineMode),
                SensorType = EnumStrings.SensorTypeStrings.Instance.String(sensorType),
                FeatureType = EnumTypes.FeatureTypeEnum.EdgePoint,
                ProbingPathName = "TTP_STRATEGY",
                DisplayProbingPathName = ConfigServerInterface.DefaultStrategiesDataMap.MapDisplayName("TTP_STRATEGY"),
                UserName = CommonResources.Properties.Resources.TTP_User_Strategy_Label + "_" + ConfigServerInterface.DefaultStrategiesDataMap.MapDisplayName("TTP_STRATEGY"),
                IsDefault = true,
                Parameters = new List<ParameterData>
                {
                    new ParameterData(EnumTypes.ParameterTypeEnum.UseProbingPathLength,         "FALSE",            EnumTypes.ParameterDataType.Bool,    false, false,       false),
                    new ParameterData(EnumTypes.ParameterTypeEnum.UseDifferentStrategy,          "FALSE",            EnumTypes.ParameterDataType.Bool,    false, false,       true),

                    new ParameterData(EnumTypes.ParameterTypeEnum.AdditionalPoints,               "0.0",              EnumTypes.ParameterDataType.Double,     true,  false,       true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.ChooseDifferentStrategy,       "NONE",             EnumTypes.ParameterDataType.String,     false, false,       true),

                    new ParameterData(EnumTypes.ParameterTypeEnum.ExtendedTravel,                 "0.0",              EnumTypes.ParameterDataType.Double,     true,  false,       true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.WhichPoint,                     "NONE",             EnumTypes.ParameterDataType.String,     false, false,       true),

                    new ParameterData(EnumTypes.ParameterTypeEnum.UseStandardHits,               "TRUE",             EnumTypes.ParameterDataType.Bool,    false, true,            true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.UseWorkPlaneProbeHitsOnly,   "FALSE",            EnumTypes.ParameterDataType.Bool,    false, false,           true),

                    new ParameterData(EnumTypes.ParameterTypeEnum.Endpoints,                       "SURFACE",          EnumTypes.ParameterDataType.String,     false, true,            true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.Extent,                          isManual ? "2.0" : "1.0",           EnumTypes.ParameterDataType.Double,     true,  true,            true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.TravelSafetyDistance,            isManual ? "1" : "5",               EnumTypes.ParameterDataType.Int,    false, true,            true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.Fillets,                         "0.5",              EnumTypes.ParameterDataType.Double,     true,  true,            true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.Range,                           "1.0",              EnumTypes.ParameterDataType.Double,     true,  true,            true),

                    new ParameterData(EnumTypes.ParameterTypeEnum.FeatureScanTemplateRotation,  "BOTH",      EnumTypes.ParameterDataType.String,     false, isManual,        true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.FeatureScanTemplatePath,      "ALONG FEATURE VECTOR",      EnumTypes.ParameterDataType.String,     false, false,        true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.ScanSpeed,                       "10.0",  EnumTypes.ParameterDataType.Double,     true, isManual, true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.TravelSpeed,                     "10.0",  EnumTypes.ParameterDataType.Double,     true, isManual, true),

                }
            };

            // One-element list, default from the initializer.
            var strategies = new List<StrategyData> { ttpStrategy };

            return strategies;
        }

        /// <summary>
        /// Angle point: one TTP_STRATEGY per pair with fixed TravelSafetyDistance "3", Fillets
        /// "0.5", and Range and Tolerance "1.0"; the sensor is not read.
        /// </summary>
        private static List<StrategyData> GenerateAnglePoint(EnumTypes.MachineModeEnum machineMode, EnumTypes.SensorTypeEnum sensorType)
        {
            // Read only as the fifth argument of the last three entries.
            bool isManual = machineMode == EnumTypes.MachineModeEnum.Manual;

            // IsDefault is true and the list is returned unchanged, so each of the four pairs from
            // Generate gives one default angle point strategy.
            StrategyData ttpStrategy = new StrategyData()
            {
                MachineMode = EnumStrings.MachineModeStrings.Instance.String(machineMode),
                SensorType = EnumStrings.SensorTypeStrings.Instance.String(sensorType),
                FeatureType = EnumTypes.FeatureTypeEnum.AnglePoint,
                ProbingPathName = "TTP_STRATEGY",
                DisplayProbingPathName = ConfigServerInterface.DefaultStrategiesDataMap.MapDisplayName("TTP_STRATEGY"),
                UserName = CommonResources.Properties.Resources.TTP_User_Strategy_Label + "_" + ConfigServerInterface.DefaultStrategiesDataMap.MapDisplayName("TTP_STRATEGY"),
                IsDefault = true,
                Parameters = new List<ParameterData>
                {
                    new ParameterData(EnumTypes.ParameterTypeEnum.UseProbingPathLength,         "FALSE",            EnumTypes.ParameterDataType.Bool,    false, false,       false),
                    new ParameterData(EnumTypes.ParameterTypeEnum.UseDifferentStrategy,          "FALSE",            EnumTypes.ParameterDataType.Bool,    false, false,       true),

                    new ParameterData(EnumTypes.ParameterTypeEnum.AdditionalPoints,               "0.0",              EnumTypes.ParameterDataType.Double,     true,  false,       true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.ChooseDifferentStrategy,       "NONE",             EnumTypes.ParameterDataType.String,     false, false,       true),

                    new ParameterData(EnumTypes.ParameterTypeEnum.TravelSafetyDistance,            "3",               EnumTypes.ParameterDataType.Int,    false, true,            true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.Fillets,                         "0.5",              EnumTypes.ParameterDataType.Double,     true,  true,            true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.Range,                           "1.0",              EnumTypes.ParameterDataType.Double,     true,  true,            true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.Tolerance,                       "1.0",              EnumTypes.ParameterDataType.Double,     true,  true,            true),

                    new ParameterData(EnumTypes.ParameterTypeEnum.UseWorkPlaneProbeHitsOnly,   "FALSE",            EnumTypes.ParameterDataType.Bool,    false, false,           true),

                    new ParameterData(EnumTypes.ParameterTypeEnum.FeatureScanTemplateRotation,  "BOTH",      EnumTypes.ParameterDataType.String,     false, isManual,        true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.FeatureScanTemplatePath,      "ALONG FEATURE VECTOR",      EnumTypes.ParameterDataType.String,     false, false,        true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.ScanSpeed,                       "10.0",  EnumTypes.ParameterDataType.Double,     true, isManual, true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.TravelSpeed,                     "10.0",  EnumTypes.ParameterDataType.Double,     true, isManual, true),
                }
            };

            var strategies = new List<StrategyData> { ttpStrategy };

            return strategies;
        }

        /// <summary>
        /// Corner point: one TTP_STRATEGY per pair, and the only list here with a Bisector entry
        /// ("1.0"). It has no TravelSafetyDistance and no UseDifferentStrategy entry.
        /// </summary>
        private static List<StrategyData> GenerateCornerPoint(EnumTypes.MachineModeEnum machineMode, EnumTypes.SensorTypeEnum sensorType)
        {
            // Affects only the fifth argument of the template rotation and speed entries.
            bool isManual = machineMode == EnumTypes.MachineModeEnum.Manual;

            // Fillets "0.5", Range "1.0" and Tolerance "1.0" are fixed for all pairs.
            StrategyData ttpStrategy = new StrategyData()
            {
                MachineMode = EnumStrings.MachineModeStrings.Instance.String(machineMode),
                SensorType = EnumStrings.SensorTypeStrings.Instance.String(sensorType),
                FeatureType = EnumTypes.FeatureTypeEnum.CornerPoint,
                ProbingPathName = "TTP_STRATEGY",
                DisplayProbingPathName = ConfigServerInterface.DefaultStrategiesDataMap.MapDisplayName("TTP_STRATEGY"),
                UserName = CommonResources.Properties.Resources.TTP_User_Strategy_Label + "_" + ConfigServerInterface.DefaultStrategiesDataMap.MapDisplayName("TTP_STRATEGY"),
                IsDefault = true,
                Parameters = new List<ParameterData>
                {
                    new ParameterData(EnumTypes.ParameterTypeEnum.UseProbingPathLength,         "FALSE",            EnumTypes.ParameterDataType.Bool,    false, false,       false),
                    new ParameterData(EnumTypes.ParameterTypeEnum.AdditionalPoints,               "0.0",              EnumTypes.ParameterDataType.Double,     true,  false,       true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.ChooseDifferentStrategy,       "NONE",             EnumTypes.ParameterDataType.String,     false, false,       true),

                    new ParameterData(EnumTypes.ParameterTypeEnum.Fillets,                         "0.5",              EnumTypes.ParameterDataType.Double,     true,  true,            true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.Range,                           "1.0",              EnumTypes.ParameterDataType.Double,     true,  true,            true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.Tolerance,                       "1.0",              EnumTypes.ParameterDataType.Double,     true,  true,            true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.Bisector,                        "1.0",              EnumTypes.ParameterDataType.Double,     true,  true,            true),

                    new ParameterData(EnumTypes.ParameterTypeEnum.UseWorkPlaneProbeHitsOnly,   "FALSE",            EnumTypes.ParameterDataType.Bool,    false, false,           true),

                    new ParameterData(EnumTypes.ParameterTypeEnum.FeatureScanTemplateRotation,  "BOTH",      EnumTypes.ParameterDataType.String,     false, isManual,        true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.FeatureScanTemplatePath,      "ALONG FEATURE VECTOR",      EnumTypes.ParameterDataType.String,     false, false,        true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.ScanSpeed,                       "10.0",  EnumTypes.ParameterDataType.Double,     true, isManual, true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.TravelSpeed,                     "10.0",  EnumTypes.ParameterDataType.Double,     true, isManual, true),

                }
            };

            var strategies = new List<StrategyData> { ttpStrategy };

            return strategies;
        }
        /// <summary>
        /// High point has three outcomes. Manual with any sensor gets a TTP_STRATEGY whose
        /// distances depend on the sensor, DCC with TTP gets a TTP_BOX strategy, and DCC with any
        /// other sensor gets an empty list. Through Generate this gives three high point
        /// strategies, from Manual/TTP, DCC/TTP and Manual/Analog.
        /// </summary>
        private static List<StrategyData> GenerateHighPoint(EnumTypes.MachineModeEnum machineMode, EnumTypes.SensorTypeEnum sensorType)
        {
            // Fetched on every call but attached only in the Manual branch, to the Length entry
            // through the eight-argument constructor.
            RuleDataSet ruleDataSetForLength = DummyStrategyHelper.CreateRuleDataSetForLength();
            // Tested first, so Manual takes the first branch whatever the sensor.
            bool isManual = machineMode == EnumTypes.MachineModeEnum.Manual;
            // Chooses the Manual values: TTP gives ApproachDistance "5.0", Length "10.0" and
            // DistancePercent "0.05"; any other sensor gives "0.5", "1.5" and "0.1". It also gates
            // the DCC branch.
            bool isTouch = sensorType == EnumTypes.SensorTypeEnum.TTP;

            if(isManual)
            {
                // SearchShape "Box", HowDeep "5.0", Penetration "0.0" and AlongPlaneVector "1" are
                // fixed. Every entry after ChooseDifferentStrategy has its fifth argument true,
                // and Length carries the rule data set with the seventh argument true.
                StrategyData ttpStrategy = new StrategyData()
                {
                    MachineMode = EnumStrings.MachineModeStrings.Instance.String(machineMode),
                    SensorType = EnumStrings.SensorTypeStrings.Instance.String(sensorType),
                    FeatureType = EnumTypes.FeatureTypeEnum.HighPoint,
                    ProbingPathName = "TTP_STRATEGY",
                    DisplayProbingPathName = ConfigServerInterface.DefaultStrategiesDataMap.MapDisplayName("TTP_STRATEGY"),
                    UserName = CommonResources.Properties.Resources.TTP_User_Strategy_Label + "_" + ConfigServerInterface.DefaultStrategiesDataMap.MapDisplayName("TTP_STRATEGY"),
                    IsDefault = true,
                    Parameters = new List<ParameterData>
                    {
                        new ParameterData(EnumTypes.ParameterTypeEnum.UseProbingPathLength,         "FALSE",            EnumTypes.ParameterDataType.Bool,    false, false,       false),
                        new ParameterData(EnumTypes.ParameterTypeEnum.UseDifferentStrategy,          "FALSE",            EnumTypes.ParameterDataType.Bool,    false, false,       true),

                        new ParameterData(EnumTypes.ParameterTypeEnum.AdditionalPoints,               "0.0",              EnumTypes.ParameterDataType.Double,     true,  false,       true),
                        new ParameterData(EnumTypes.ParameterTypeEnum.ChooseDifferentStrategy,       "NONE",             EnumTypes.ParameterDataType.String,     false, false,       true),

                        new ParameterData(EnumTypes.ParameterTypeEnum.AlongPlaneVector,              "1",                EnumTypes.ParameterDataType.Double,     true,  true,            true),
                        new ParameterData(EnumTypes.ParameterTypeEnum.ApproachDistance,                isTouch ? "5.0" : "0.5",            EnumTypes.ParameterDataType.Double,     true,  true,            true),
                        new ParameterData(EnumTypes.ParameterTypeEnum.Length,                          isTouch ? "10.0" : "1.5",           EnumTypes.ParameterDataType.Double,     true,  true,            true, true, ruleDataSetForLength),
                        new ParameterData(EnumTypes.ParameterTypeEnum.Penetration,                     "0.0",              EnumTypes.ParameterDataType.Double,     true,  true,            true),
                        new ParameterData(EnumTypes.ParameterTypeEnum.HowDeep,                        "5.0",              EnumTypes.ParameterDataType.Double,     true,  true,            true),
                        new ParameterData(EnumTypes.ParameterTypeEnum.DistancePercent,                 isTouch ? "0.05":"0.1",              EnumTypes.ParameterDataType.Double,     true,  true,            true),
                        new ParameterData(EnumTypes.ParameterTypeEnum.SearchShape,                    "Box",              EnumTypes.ParameterDataType.String,     false,  true,            true),
                    }
                };

                // One-element list returned at once, so the DCC branch below is not evaluated.
                var strategies = new List<StrategyData> { ttpStrategy };

                return strategies;
            }
            else if (!isManual & isTouch)
            {
                // Reached for DCC with TTP. The TTP_BOX values match the Manual non-TTP ones
                // (ApproachDistance "0.5", Length "1.5", DistancePercent "0.1"), but there is no
                // rule data set and every fifth argument is false.
                StrategyData ttpStrategy = new StrategyData()
                {
                    MachineMode = EnumStrings.MachineModeStrings.Instance.String(machineMode),
                    SensorType = EnumStrings.SensorTypeStrings.Instance.String(sensorType),
                    FeatureType = EnumTypes.FeatureTypeEnum.HighPoint,
                    ProbingPathName = "TTP_BOX",
                    DisplayProbingPathName = ConfigServerInterface.DefaultStrategiesDataMap.MapDisplayName("TTP_BOX"),
                    UserName = CommonResources.Properties.Resources.TTP_User_Strategy_Label + "_" + ConfigServerInterface.DefaultStrategiesDataMap.MapDisplayName("TTP_BOX"),
                    IsDefault = true,
                    Parameters = new List<ParameterData>
                    {
                        new ParameterData(EnumTypes.ParameterTypeEnum.UseProbingPathLength,         "FALSE",            EnumTypes.ParameterDataType.Bool,    false, false,       false),
                        new ParameterData(EnumTypes.ParameterTypeEnum.AdditionalPoints,               "0.0",              EnumTypes.ParameterDataType.Double,     true,  false,       true),
                        new ParameterData(EnumTypes.ParameterTypeEnum.ChooseDifferentStrategy,       "NONE",             EnumTypes.ParameterDataType.String,     false, false,       true),

                        new ParameterData(EnumTypes.ParameterTypeEnum.AlongPlaneVector,              "1",                EnumTypes.ParameterDataType.Double,     true,  false,            true),
                        new ParameterData(EnumTypes.ParameterTypeEnum.ApproachDistance,                "0.5",              EnumTypes.ParameterDataType.Double,     true,  false,            true),
                        new ParameterData(EnumTypes.ParameterTypeEnum.Length,                          "1.5",              EnumTypes.ParameterDataType.Double,     true,  false,            true),
                        new ParameterData(EnumTypes.ParameterTypeEnum.DistancePercent,                 "0.1",              EnumTypes.ParameterDataType.Double,     true,  false,            true),
                    }
                };

                // One-element list; IsDefault stays true.
                var strategies = new List<StrategyData> { ttpStrategy };

                return strategies;
            }
            
            // Reached for DCC with a non-TTP sensor. It returns an empty list rather than
            // throwing, so Generate adds nothing for DCC with Analog, and callers must handle a
            // pair with no strategy and no default.
            return new List<StrategyData>();
        }

        /// <summary>
        /// Polygon: one TTP_STRATEGY per pair, built and returned in a single expression. Mode
        /// chooses CornerDeviation ("3" or "2"), TravelSafetyDistance ("0" or "3") and Fillets
        /// ("0.0" or "0.5"); Multiplier is "0".
        /// </summary>
        private static List<StrategyData> GeneratePolygon(EnumTypes.MachineModeEnum machineMode, EnumTypes.SensorTypeEnum sensorType)
        {
            // Also the fifth argument of the template rotation and speed entries.
            bool isManual = machineMode == EnumTypes.MachineModeEnum.Manual;

            // The list is created inline with its single StrategyData, so IsDefault true from the
            // initializer is final.
            return new List<StrategyData>
            {
                new StrategyData()
                {
                    // The sensor only sets the SensorType string; TTP and Analog give the same
                    // parameters.
                    MachineMode = EnumStrings.MachineModeStrings.Instance.String(machineMode),
                    SensorType = EnumStrings.SensorTypeStrings.Instance.String(sensorType),
                    FeatureType = EnumTypes.FeatureTypeEnum.Polygon,
                    ProbingPathName = "TTP_STRATEGY",
                    DisplayProbingPathName = ConfigServerInterface.DefaultStrategiesDataMap.MapDisplayName("TTP_STRATEGY"),
                    UserName = CommonResources.Properties.Resources.TTP_User_Strategy_Label + "_" + ConfigServerInterface.DefaultStrategiesDataMap.MapDisplayName("TTP_STRATEGY"),
                    IsDefault = true,
                    Parameters = new List<ParameterData>
                    {
                        new ParameterData(EnumTypes.ParameterTypeEnum.UseProbingPathLength,         "FALSE",            EnumTypes.ParameterDataType.Bool,    false, false,       false),
                        new ParameterData(EnumTypes.ParameterTypeEnum.AdditionalPoints,               "0.0",              EnumTypes.ParameterDataType.Double,     true,  false,       true),
                        new ParameterData(EnumTypes.ParameterTypeEnum.ChooseDifferentStrategy,       "NONE",             EnumTypes.ParameterDataType.String,     false, false,       true),

                        new ParameterData(EnumTypes.ParameterTypeEnum.FitAlgorithm,                   "NOMINALS",         EnumTypes.ParameterDataType.String,     false, false,       true),
                        new ParameterData(EnumTypes.ParameterTypeEnum.UseWorkPlaneProbeHitsOnly,   "FALSE",            EnumTypes.ParameterDataType.Bool,    false, false,       true),
                        new ParameterData(EnumTypes.ParameterTypeEnum.Multiplier,                      "0",                EnumTypes.ParameterDataType.Double,     true,  true,            true),
                        new ParameterData(EnumTypes.ParameterTypeEnum.CornerDeviation,                isManual ? "3" : "2",              EnumTypes.ParameterDataType.Int,    false, true,            true),
                        new ParameterData(EnumTypes.ParameterTypeEnum.Extent,                          "2",                EnumTypes.ParameterDataType.Double,     true,  true,            true),
                        new ParameterData(EnumTypes.ParameterTypeEnum.TravelSafetyDistance,            isManual ? "0" : "3",              EnumTypes.ParameterDataType.Int,    false, true,            true),
                        new ParameterData(EnumTypes.ParameterTypeEnum.Fillets,                         isManual ? "0.0" : "0.5",          EnumTypes.ParameterDataType.Double,     true,  true,            true),
                        new ParameterData(EnumTypes.ParameterTypeEnum.ProbeShift,                     "DISABLED",         EnumTypes.ParameterDataType.String,     false, false,           true),
                        new ParameterData(EnumTypes.ParameterTypeEnum.UseFeatureScanTemplate,       "FALSE",            EnumTypes.ParameterDataType.Bool,    false, false,       true),
                        new ParameterData(EnumTypes.ParameterTypeEnum.FeatureScanTemplateRotation,          "BOTH",    EnumTypes.ParameterDataType.String,     false, isManual, true),
                        new ParameterData(EnumTypes.ParameterTypeEnum.FeatureScanTemplatePath,              "ALONG FEATURE VECTOR",    EnumTypes.ParameterDataType.String,     false, false, true),
                        new ParameterData(EnumTypes.ParameterTypeEnum.ScanSpeed,                              "10.0",    EnumTypes.ParameterDataType.Double,     true, isManual, true),
                        new ParameterData(EnumTypes.ParameterTypeEnum.TravelSpeed,                            "10.0",    EnumTypes.ParameterDataType.Double,     true, isManual, true),


                    }
                }
            };

        }

        /// <summary>
        /// Round slot: one TTP_STRATEGY per pair. Mode chooses ScanTravelLimit ("165" Manual, "150"
        /// otherwise), Hits ("8" or "6"), TravelSafetyDistance ("0" or "3") and Fillets ("0.0" or
        /// "0.5").
        /// </summary>
        private static List<StrategyData> GenerateRoundSlot(EnumTypes.MachineModeEnum machineMode, EnumTypes.SensorTypeEnum sensorType)
        {
            // Also the fifth argument of the template rotation, ScanSpeed and TravelSpeed entries.
            bool isManual = machineMode == EnumTypes.MachineModeEnum.Manual;

            // Single default entry returned directly; nothing resets IsDefault afterwards.
            return new List<StrategyData>
            {
                new StrategyData()
                {
                    // The sensor is not read for any value, only for the SensorType string.
                    MachineMode = EnumStrings.MachineModeStrings.Instance.String(machineMode),
                    SensorType = EnumStrings.SensorTypeStrings.Instance.String(sensorType),
                    FeatureType = EnumTypes.FeatureTypeEnum.RoundSlot,
                    ProbingPathName = "TTP_STRATEGY",
                    DisplayProbingPathName = ConfigServerInterface.DefaultStrategiesDataMap.MapDisplayName("TTP_STRATEGY"),
                    UserName = CommonResources.Properties.Resources.TTP_User_Strategy_Label + "_" + ConfigServerInterface.DefaultStrategiesDataMap.MapDisplayName("TTP_STRATEGY"),
                    IsDefault = true,
                    Parameters = new List<ParameterData>
                    {
                        new ParameterData(EnumTypes.ParameterTypeEnum.UseProbingPathLength,         "FALSE",            EnumTypes.ParameterDataType.Bool,    false, false,       false),
                        new ParameterData(EnumTypes.ParameterTypeEnum.AdditionalPoints,               "0.0",              EnumTypes.ParameterDataType.Double,     true,  false,       true),
                        new ParameterData(EnumTypes.ParameterTypeEnum.ChooseDifferentStrategy,       "NONE",             EnumTypes.ParameterDataType.String,     false, false,       true),

                        new ParameterData(EnumTypes.ParameterTypeEnum.FitAlgorithm,                   "NOMINALS",         EnumTypes.ParameterDataType.String,     false, false,       true),

                        new ParameterData(EnumTypes.ParameterTypeEnum.UseStandardHits,               "TRUE",            EnumTypes.ParameterDataType.Bool,    false, true,       true),
                        new ParameterData(EnumTypes.ParameterTypeEnum.UseWorkPlaneProbeHitsOnly,   "FALSE",            EnumTypes.ParameterDataType.Bool,    false, false,       true),
                        new ParameterData(EnumTypes.ParameterTypeEnum.ScanTravelLimit,                 isManual ? "165" : "150",              EnumTypes.ParameterDataType.Double,     false, true,       true),
                        new ParameterData(EnumTypes.ParameterTypeEnum.UseProbeShiftHits,             "FALSE",            EnumTypes.ParameterDataType.Bool,    false, false,       true),

                        new ParameterData(EnumTypes.ParameterTypeEnum.Hits,                            isManual ? "8" : "6",              EnumTypes.ParameterDataType.Int,    false, true,        true),
                        new ParameterData(EnumTypes.ParameterTypeEnum.Extent,                          "2",                EnumTypes.ParameterDataType.Double,     true,  true,            true),

                        new ParameterData(EnumTypes.ParameterTypeEnum.TravelSafetyDistance,            isManual ? "0" : "3",               EnumTypes.ParameterDataType.Int,    false, true,             true),
                        new ParameterData(EnumTypes.ParameterTypeEnum.Fillets,                         isManual ? "0.0" : "0.5",              EnumTypes.ParameterDataType.Double,     true,  true,        true),

                        new ParameterData(EnumTypes.ParameterTypeEnum.ProbeShift,                     "DISABLED",         EnumTypes.ParameterDataType.String,     false, false,       true),
                        new ParameterData(EnumTypes.ParameterTypeEnum.UseFeatureScanTemplate,       "FALSE",            EnumTypes.ParameterDataType.Bool,    false, false,       true),
                        new ParameterData(EnumTypes.ParameterTypeEnum.FeatureScanTemplateRotation,        "BOTH",    EnumTypes.ParameterDataType.String,     false, isManual, true),
                        new ParameterData(EnumTypes.ParameterTypeEnum.FeatureScanTemplatePath,            "ALONG FEATURE VECTOR",    EnumTypes.ParameterDataType.String,     false, false, true),
                        new ParameterData(EnumTypes.ParameterTypeEnum.ScanSpeed,                              "10.0",    EnumTypes.ParameterDataType.Double,     true, isManual, true),
                        new ParameterData(EnumTypes.ParameterTypeEnum.TravelSpeed,                            "10.0",    EnumTypes.ParameterDataType.Double,     true, isManual, true),
                    }
                }
            };

        }

        /// <summary>
        /// Square slot: one TTP_STRATEGY per pair. Mode chooses TravelSafetyDistance and Fillets as
        /// in the round slot. EnablePathMultiplier is "FALSE" with !isManual as its fifth argument,
        /// the reverse of the isManual pattern used elsewhere here.
        /// </summary>
        private static List<StrategyData> GenerateSquareSlot(EnumTypes.MachineModeEnum machineMode, EnumTypes.SensorTypeEnum sensorType)
        {
            // Read by TravelSafetyDistance, Fillets and EnablePathMultiplier, and by the template
            // and speed fifth arguments.
            bool isManual = machineMode == EnumTypes.MachineModeEnum.Manual;

            // One default entry, returned without change.
            return new List<StrategyData>
            {
                new StrategyData()
                {
                    // Multiplier is "0" and Extent "2" for every pair.
                    MachineMode = EnumStrings.MachineModeStrings.Instance.String(machineMode),
                    SensorType = EnumStrings.SensorTypeStrings.Instance.String(sensorType),
                    FeatureType = EnumTypes.FeatureTypeEnum.SquareSlot,
                    ProbingPathName = "TTP_STRATEGY",
                    DisplayProbingPathName = ConfigServerInterface.DefaultStrategiesDataMap.MapDisplayName("TTP_STRATEGY"),
                    UserName = CommonResources.Properties.Resources.TTP_User_Strategy_Label + "_" + ConfigServerInterface.DefaultStrategiesDataMap.MapDisplayName("TTP_STRATEGY"),
                    IsDefault = true,
                    Parameters = new List<ParameterData>
                    {
                        new ParameterData(EnumTypes.ParameterTypeEnum.UseProbingPathLength,         "FALSE",            EnumTypes.ParameterDataType.Bool,    false, false,       false),
                        new ParameterData(EnumTypes.ParameterTypeEnum.AdditionalPoints,               "0.0",              EnumTypes.ParameterDataType.Double,     true,  false,       true),
                        new ParameterData(EnumTypes.ParameterTypeEnum.ChooseDifferentStrategy,       "NONE",             EnumTypes.ParameterDataType.String,     false, false,       true),

                        new ParameterData(EnumTypes.ParameterTypeEnum.FitAlgorithm,                   "NOMINALS",         EnumTypes.ParameterDataType.String,     false, false,       true),

                        new ParameterData(EnumTypes.ParameterTypeEnum.UseWorkPlaneProbeHitsOnly,   "FALSE",            EnumTypes.ParameterDataType.Bool,    false, false,       true),

                        new ParameterData(EnumTypes.ParameterTypeEnum.UseProbeShiftHits,             "FALSE",            EnumTypes.ParameterDataType.Bool,    false, false,       true),
                        new ParameterData(EnumTypes.ParameterTypeEnum.Multiplier,                      "0",              EnumTypes.ParameterDataType.Double,    true, true,        true),

                        new ParameterData(EnumTypes.ParameterTypeEnum.Extent,                          "2",                EnumTypes.ParameterDataType.Double,     true,  true,            true),

                        new ParameterData(EnumTypes.ParameterTypeEnum.TravelSafetyDistance,           isManual ? "0":"3",              EnumTypes.ParameterDataType.Int,    false, true,             true),
                        new ParameterData(EnumTypes.ParameterTypeEnum.Fillets,                         isManual ? "0.0" : "0.5",              EnumTypes.ParameterDataType.Double,     true,  true,        true),
                        new ParameterData(EnumTypes.ParameterTypeEnum.EnablePathMultiplier,          "FALSE",            EnumTypes.ParameterDataType.Bool,    false, !isManual,   true),

                        new ParameterData(EnumTypes.ParameterTypeEnum.ProbeShift,                     "DISABLED",         EnumTypes.ParameterDataType.String,     false, false,       true),
                        new ParameterData(EnumTypes.ParameterTypeEnum.UseFeatureScanTemplate,       "FALSE",            EnumTypes.ParameterDataType.Bool,    false, false,       true),
                        new ParameterData(EnumTypes.ParameterTypeEnum.FeatureScanTemplateRotation,        "BOTH",    EnumTypes.ParameterDataType.String,     false, isManual, true),
                        new ParameterData(EnumTypes.ParameterTypeEnum.FeatureScanTemplatePath,            "ALONG FEATURE VECTOR",    EnumTypes.ParameterDataType.String,     false, false, true),
                        new ParameterData(EnumTypes.ParameterTypeEnum.ScanSpeed,                              "10.0",    EnumTypes.ParameterDataType.Double,     true, isManual, true),
                        new ParameterData(EnumTypes.ParameterTypeEnum.TravelSpeed,                            "10.0",    EnumTypes.ParameterDataType.Double,     true, isManual, true),
                    }
                }
            };

        }

        /// <summary>
        /// Notch slot: one TTP_STRATEGY per pair. Mode chooses TravelSafetyDistance ("0" or "3"),
        /// Fillets ("0.0" or "0.5") and Range ("0.0" or "1").
        /// </summary>
        private static List<StrategyData> GenerateNotchSlot(EnumTypes.MachineModeEnum machineMode, EnumTypes.SensorTypeEnum sensorType)
        {
            // Also the fifth argument of the template rotation and speed entries.
            bool isManual = machineMode == EnumTypes.MachineModeEnum.Manual;

            // One default entry per call.
            return new List<StrategyData>
            {
                new StrategyData()
                {
                    // Multiplier "0" and Extent "2" do not depend on mode or sensor.
                    MachineMode = EnumStrings.MachineModeStrings.Instance.String(machineMode),
                    SensorType = EnumStrings.SensorTypeStrings.Instance.String(sensorType),
                    FeatureType = EnumTypes.FeatureTypeEnum.NotchSlot,
                    ProbingPathName = "TTP_STRATEGY",
                    DisplayProbingPathName = ConfigServerInterface.DefaultStrategiesDataMap.MapDisplayName("TTP_STRATEGY"),
                    UserName = CommonResources.Properties.Resources.TTP_User_Strategy_Label + "_" + ConfigServerInterface.DefaultStrategiesDataMap.MapDisplayName("TTP_STRATEGY"),
                    IsDefault = true,
                    Parameters = new List<ParameterData>
                    {
                        new ParameterData(EnumTypes.ParameterTypeEnum.UseProbingPathLength,         "FALSE",            EnumTypes.ParameterDataType.Bool,    false, false,       false),
                        new ParameterData(EnumTypes.ParameterTypeEnum.AdditionalPoints,               "0.0",              EnumTypes.ParameterDataType.Double,     true,  false,       true),
                        new ParameterData(EnumTypes.ParameterTypeEnum.ChooseDifferentStrategy,       "NONE",             EnumTypes.ParameterDataType.String,     false, false,       true),

                        new ParameterData(EnumTypes.ParameterTypeEnum.FitAlgorithm,                   "NOMINALS",         EnumTypes.ParameterDataType.String,     false, false,       true),

                        new ParameterData(EnumTypes.ParameterTypeEnum.UseWorkPlaneProbeHitsOnly,   "FALSE",            EnumTypes.ParameterDataType.Bool,    false, false,       true),

                        new ParameterData(EnumTypes.ParameterTypeEnum.Multiplier,                      "0",                EnumTypes.ParameterDataType.Double,     true,  true,        true),
                        new ParameterData(EnumTypes.ParameterTypeEnum.Extent,                          "2",                EnumTypes.ParameterDataType.Double,     true,  true,            true),

                        new ParameterData(EnumTypes.ParameterTypeEnum.TravelSafetyDistance,            isManual ? "0" : "3",               EnumTypes.ParameterDataType.Int,    false, true,             true),
                        new ParameterData(EnumTypes.ParameterTypeEnum.Fillets,                         isManual?"0.0":"0.5",              EnumTypes.ParameterDataType.Double,     true,  true,        true),
                        new ParameterData(EnumTypes.ParameterTypeEnum.Range,                           isManual? "0.0":"1",              EnumTypes.ParameterDataType.Double,     true,  true,        true),

                        new ParameterData(EnumTypes.ParameterTypeEnum.ProbeShift,                     "DISABLED",            EnumTypes.ParameterDataType.String,     false, false,       true),
                        new ParameterData(EnumTypes.ParameterTypeEnum.UseFeatureScanTemplate,       "FALSE",            EnumTypes.ParameterDataType.Bool,    false, false,       true),
                        new ParameterData(EnumTypes.ParameterTypeEnum.FeatureScanTemplateRotation,        "BOTH",  EnumTypes.ParameterDataType.String,     false, isManual, true),
                        new ParameterData(EnumTypes.ParameterTypeEnum.FeatureScanTemplatePath,            "ALONG FEATURE VECTOR",  EnumTypes.ParameterDataType.String,     false, false, true),
                        new ParameterData(EnumTypes.ParameterTypeEnum.ScanSpeed,                              "10.0",    EnumTypes.ParameterDataType.Double,     true, isManual, true),
                        new ParameterData(EnumTypes.ParameterTypeEnum.TravelSpeed,                            "10.0",    EnumTypes.ParameterDataType.Double,     true, isManual, true),
                    }
                }
            };

        }

        /// <summary>
        /// Sphere: one TTP_STRATEGY per pair. Manual raises Hits from "5" to "9" and
        /// HorizontalMultiplier from "2" to "3"; BestFitAlgorithm is "LEAST_SQR".
        /// </summary>
        private static List<StrategyData> GenerateSphere(EnumTypes.MachineModeEnum machineMode, EnumTypes.SensorTypeEnum sensorType)
        {
            // Also the fifth argument of UseAngularDistributionHits and the template and speed
            // entries.
            bool isManual = machineMode == EnumTypes.MachineModeEnum.Manual;

            // One default entry per call; the sensor only sets the SensorType string.
            return new List<StrategyData>
            {
                new StrategyData()
                {
                    MachineMode = EnumStrings.MachineModeStrings.Instance.String(machineMode),
                    SensorType = EnumStrings.SensorTypeStrings.Instance.String(sensorType),
                    FeatureType = EnumTypes.FeatureTypeEnum.Sphere,
                    ProbingPathName = "TTP_STRATEGY",
                    DisplayProbingPathName = ConfigServerInterface.DefaultStrategiesDataMap.MapDisplayName("TTP_STRATEGY"),
                    UserName = CommonResources.Properties.Resources.TTP_User_Strategy_Label + "_" + ConfigServerInterface.DefaultStrategiesDataMap.MapDisplayName("TTP_STRATEGY"),
                    IsDefault = true,
                    Parameters = new List<ParameterData>
                    {
                        new ParameterData(EnumTypes.ParameterTypeEnum.UseProbingPathLength,         "FALSE",            EnumTypes.ParameterDataType.Bool,    false, false,       false),
                        new ParameterData(EnumTypes.ParameterTypeEnum.AdditionalPoints,               "0.0",              EnumTypes.ParameterDataType.Double,     true,  false,       true),
                        new ParameterData(EnumTypes.ParameterTypeEnum.ChooseDifferentStrategy,       "NONE",             EnumTypes.ParameterDataType.String,     false, false,       true),

                        new ParameterData(EnumTypes.ParameterTypeEnum.UseAngularDistributionHits,   "TRUE",             EnumTypes.ParameterDataType.Bool,    false, isManual,       true),

                        new ParameterData(EnumTypes.ParameterTypeEnum.BestFitAlgorithm,              "LEAST_SQR",        EnumTypes.ParameterDataType.String,     false, true,       true),

                        new ParameterData(EnumTypes.ParameterTypeEnum.Hits,                            isManual?"9":"5",                EnumTypes.ParameterDataType.Int,    false, true,        true),
                        new ParameterData(EnumTypes.ParameterTypeEnum.HorizontalMultiplier,            isManual ?"3":"2",                EnumTypes.ParameterDataType.Int,    false, true,        true),

                        new ParameterData(EnumTypes.ParameterTypeEnum.FeatureScanTemplateRotation,        "BOTH",  EnumTypes.ParameterDataType.String,     false, isManual, true),
                        new ParameterData(EnumTypes.ParameterTypeEnum.FeatureScanTemplatePath,            "ALONG FEATURE VECTOR",  EnumTypes.ParameterDataType.String,     false, false, true),
                        new ParameterData(EnumTypes.ParameterTypeEnum.ScanSpeed,                              "10.0",    EnumTypes.ParameterDataType.Double,     true, isManual, true),
                        new ParameterData(EnumTypes.ParameterTypeEnum.TravelSpeed,                            "10.0",    EnumTypes.ParameterDataType.Double,     true, isManual, true),
                    }
                }
            };
        }

        /// <summary>
        /// Vector point dispatch: one TTP_STRATEGY for TTP and two strategies for other sensors,
        /// giving six through Generate.
        /// </summary>
        private static List<StrategyData> GenerateVectorPoint(EnumTypes.MachineModeEnum machineMode, EnumTypes.SensorTypeEnum sensorType)
        {
            // Sensor alone picks the list.
            if(sensorType == EnumTypes.SensorTypeEnum.TTP)
            {
                return GenerateTTPVectorPoint(machineMode, sensorType);
            }
            else
            {
                return GenerateScanVectorPoint(machineMode, sensorType);
            }
        }

        /// <summary>
        /// Builds the vector point TTP_STRATEGY with only the common entries plus the template and
        /// speed settings. The sensor is not read, and isManual only sets fifth arguments.
        /// </summary>
        private static StrategyData CreateTTP_VectorPointStrategy(EnumTypes.MachineModeEnum machineMode, EnumTypes.SensorTypeEnum sensorType)
        {
            // Fifth argument of template rotation, ScanSpeed and TravelSpeed only.
            bool isManual = machineMode == EnumTypes.MachineModeEnum.Manual;

            // IsDefault is true, and neither vector point list resets it, so this entry is the
            // default in both.
            StrategyData strategyData = new StrategyData()
            {
                MachineMode = EnumStrings.MachineModeStrings.Instance.String(machineMode),
                SensorType = EnumStrings.SensorTypeStrings.Instance.String(sensorType),
                FeatureType = EnumTypes.FeatureTypeEnum.VectorPoint,
                ProbingPathName = "TTP_STRATEGY",
                DisplayProbingPathName = ConfigServerInterface.DefaultStrategiesDataMap.MapDisplayName("TTP_STRATEGY"),
                UserName = CommonResources.Properties.Resources.TTP_User_Strategy_Label + "_" + ConfigServerInterface.DefaultStrategiesDataMap.MapDisplayName("TTP_STRATEGY"),
                IsDefault = true,
                Parameters = new List<ParameterData>
                {
                    new ParameterData(EnumTypes.ParameterTypeEnum.UseProbingPathLength,         "FALSE",            EnumTypes.ParameterDataType.Bool,    false, false,       false),
                    new ParameterData(EnumTypes.ParameterTypeEnum.UseDifferentStrategy,          "FALSE",            EnumTypes.ParameterDataType.Bool,    false, false,       true),

                    new ParameterData(EnumTypes.ParameterTypeEnum.AdditionalPoints,               "0.0",              EnumTypes.ParameterDataType.Double,     true,  false,       true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.ChooseDifferentStrategy,       "NONE",             EnumTypes.ParameterDataType.String,     false, false,       true),

                    new ParameterData(EnumTypes.ParameterTypeEnum.FeatureScanTemplateRotation,  "BOTH",      EnumTypes.ParameterDataType.String,     false, isManual,        true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.FeatureScanTemplatePath,      "ALONG FEATURE VECTOR",      EnumTypes.ParameterDataType.String,     false, false,        true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.ScanSpeed,                       "10.0",  EnumTypes.ParameterDataType.Double,     true, isManual, true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.TravelSpeed,                     "10.0",  EnumTypes.ParameterDataType.Double,     true, isManual, true),
                }
            };

            return strategyData;
        }

        /// <summary>
        /// Builds SELF_CENTERING_POINT for the scan vector point list, at index 1 with IsDefault
        /// false. Values are fixed: Use3DAxesOrXyz "3D", WhatAxisToSearch "1", WhatAxisToUse "0",
        /// NumberOfInitialHits "0", RadialProbeLength and PlaneProbeLength "2.5".
        /// </summary>
        private static StrategyData CreateAdaptive_SelfCenteringPointStrategy(EnumTypes.MachineModeEnum machineMode, EnumTypes.SensorTypeEnum sensorType)
        {
            // Only the fifth argument of the template rotation and speed entries depends on it.
            bool isManual = machineMode == EnumTypes.MachineModeEnum.Manual;
            // No rule data set is attached. AllowedProbingDistance is "0.0" and UseEndPoint
            // "TRUE", and every entry except the last three has its fifth argument false.
            StrategyData strategyData = new StrategyData()
            {
                MachineMode = EnumStrings.MachineModeStrings.Instance.String(machineMode),
                SensorType = EnumStrings.SensorTypeStrings.Instance.String(sensorType),
                FeatureType = EnumTypes.FeatureTypeEnum.VectorPoint,
                ProbingPathName = "SELF_CENTERING_POINT",
                DisplayProbingPathName = ConfigServerInterface.DefaultStrategiesDataMap.MapDisplayName("SELF_CENTERING_POINT"),
                UserName = CommonResources.Properties.Resources.TTP_User_Strategy_Label + "_" + ConfigServerInterface.DefaultStrategiesDataMap.MapDisplayName("SELF_CENTERING_POINT"),
                IsDefault = false,
                Parameters = new List<ParameterData>
                {
                    new ParameterData(EnumTypes.ParameterTypeEnum.UseProbingPathLength,         "FALSE",            EnumTypes.ParameterDataType.Bool,    false, false,       false),
                    new ParameterData(EnumTypes.ParameterTypeEnum.AdditionalPoints,               "0.0",              EnumTypes.ParameterDataType.Double,     true,  false,       true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.ChooseDifferentStrategy,       "NONE",             EnumTypes.ParameterDataType.String,     false, false,       true),

                    new ParameterData(EnumTypes.ParameterTypeEnum.Use3DAxesOrXyz,                   "3D",         EnumTypes.ParameterDataType.String,     false, false,       true),

                    new ParameterData(EnumTypes.ParameterTypeEnum.WhatAxisToSearch,             "1",                EnumTypes.ParameterDataType.Double,     false, false,       true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.WhatAxisToUse,                "0",                EnumTypes.ParameterDataType.Double,     false, false,       true),

                    new ParameterData(EnumTypes.ParameterTypeEnum.NumberOfInitialHits,          "0",                EnumTypes.ParameterDataType.Double,     false, false,       true),

                    new ParameterData(EnumTypes.ParameterTypeEnum.UseEndPoint,                   "TRUE",             EnumTypes.ParameterDataType.Bool,    false, false,       true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.UseAngularDistributionArrows, "FALSE",            EnumTypes.ParameterDataType.Bool,    false, false,       true),

                    new ParameterData(EnumTypes.ParameterTypeEnum.RadialProbeLength,            "2.5",              EnumTypes.ParameterDataType.Double,     true,  false,       true),

                    new ParameterData(EnumTypes.ParameterTypeEnum.PlaneProbeLength,              "2.5",              EnumTypes.ParameterDataType.Double,     true,  false,       true),

                    new ParameterData(EnumTypes.ParameterTypeEnum.AllowedProbingDistance,        "0.0",              EnumTypes.ParameterDataType.Double,     true,  false,       true),

                    new ParameterData(EnumTypes.ParameterTypeEnum.FeatureScanTemplateRotation,  "BOTH",    EnumTypes.ParameterDataType.String,     false, isManual,        true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.FeatureScanTemplatePath,      "ALONG FEATURE VECTOR",    EnumTypes.ParameterDataType.String,     false, false,        true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.ScanSpeed,                       "10.0",  EnumTypes.ParameterDataType.Double,     true, isManual, true),
                    new ParameterData(EnumTypes.ParameterTypeEnum.TravelSpeed,                     "10.0",  EnumTypes.ParameterDataType.Double,     true, isManual, true),
                }
            };

            return strategyData;
        }

        /// <summary>
        /// TTP vector point list of one default entry.
        /// </summary>
        private static List<StrategyData> GenerateTTPVectorPoint(EnumTypes.MachineModeEnum machineMode, EnumTypes.SensorTypeEnum sensorType)
        {
            var result = new List<StrategyData> { CreateTTP_VectorPointStrategy(machineMode, sensorType) };

            return result;
        }

        /// <summary>
        /// Scan vector point list: TTP first, self-centering second. Unlike the other scan lists it
        /// does not reset or reassign IsDefault, so the initializers decide: TTP_STRATEGY true and
        /// SELF_CENTERING_POINT false, for DCC and Manual alike.
        /// </summary>
        private static List<StrategyData> GenerateScanVectorPoint(EnumTypes.MachineModeEnum machineMode, EnumTypes.SensorTypeEnum sensorType)
        {
            // Swapping this order would not change which entry is default, since no index-based
            // assignment follows.
            var result = new List<StrategyData> {   CreateTTP_VectorPointStrategy(machineMode, sensorType),
                                                    CreateAdaptive_SelfCenteringPointStrategy(machineMode, sensorType)};

            return result;
        }

        /// <summary>
        /// Generates default strategies.
        /// </summary>
        /// <returns>List of generated default strategies.</returns>
        public static List<StrategyData> Generate(EnumTypes.FeatureTypeEnum featureType, bool userDefinedOnly = false)
        {
            // Collects the four per-pair lists in call order.
            List<StrategyData> results = new List<StrategyData>();

            // Only Manual and DCC, each with TTP and Analog, are requested from here; other enum
            // values are never passed to GenerateSingle by this method.
            var manualMode = EnumTypes.MachineModeEnum.Manual;
            var dcc = EnumTypes.MachineModeEnum.DCC;
            var touch = EnumTypes.SensorTypeEnum.TTP;
            var scan = EnumTypes.SensorTypeEnum.Analog;

            // Result order is Manual/TTP, DCC/TTP, Manual/Analog, DCC/Analog. For Circle that is
            // one TTP entry, one TTP entry, then TTP plus adaptive scan twice: six entries, with
            // one default in each group.
            results.AddRange(GenerateSingle(manualMode, touch, featureType, userDefinedOnly));
            // userDefinedOnly reaches every call but changes only Plane, where it cuts each group
            // to the user-defined strategy: 4 entries instead of 22.
            results.AddRange(GenerateSingle(dcc, touch, featureType, userDefinedOnly));
            // Analog groups come after both TTP groups, so for Cylinder, entries 2 to 6 belong to
            // Manual/Analog and 7 to 11 to DCC/Analog.
            results.AddRange(GenerateSingle(manualMode, scan, featureType, userDefinedOnly));
            // If GenerateSingle throws for an unsupported feature, the first call throws and
            // nothing is returned.
            results.AddRange(GenerateSingle(dcc, scan, featureType, userDefinedOnly));

            // Each group keeps the IsDefault marks its own builder set, so the combined list holds
            // several defaults, one per non-empty group for most features. A caller looking for
            // the default must also match MachineMode and SensorType.
            return results;
        }

        /// <summary>
        /// Generates default strategies.
        /// </summary>
        /// <returns>List of generated default strategies.</returns>
        public static List<StrategyData> GenerateSingle(EnumTypes.MachineModeEnum machineMode, EnumTypes.SensorTypeEnum sensorType, EnumTypes.FeatureTypeEnum featureType, bool userDefinedOnly = false)
        {
            // One case per supported feature type, each returning directly from its per-feature
            // method; only Plane receives userDefinedOnly.
            switch (featureType)
            {
                // Vector point: two strategies for non-TTP sensors, one for TTP.
                case EnumTypes.FeatureTypeEnum.VectorPoint: return GenerateVectorPoint(machineMode, sensorType);
                case EnumTypes.FeatureTypeEnum.SurfacePoint: return GenerateSurfacePoint(machineMode, sensorType);
                case EnumTypes.FeatureTypeEnum.EdgePoint: return GenerateEdgePoint(machineMode, sensorType);
                case EnumTypes.FeatureTypeEnum.AnglePoint: return GenerateAnglePoint(machineMode, sensorType);
                case EnumTypes.FeatureTypeEnum.CornerPoint: return GenerateCornerPoint(machineMode, sensorType);
                // HighPoint is the one case that can return an empty list (DCC with a non-TTP
                // sensor).
                case EnumTypes.FeatureTypeEnum.HighPoint: return GenerateHighPoint(machineMode, sensorType);

                case EnumTypes.FeatureTypeEnum.Line: return GenerateLine(machineMode, sensorType);
                // With userDefinedOnly true this narrows the result to TTP_USERDEFINED_PLANE.
                case EnumTypes.FeatureTypeEnum.Plane: return GeneratePlane(machineMode, sensorType, userDefinedOnly);
                // Circle, Cone, Cylinder, Line and Plane are the cases whose scan lists choose a
                // default by index from the mode.
                case EnumTypes.FeatureTypeEnum.Circle: return GenerateCircle(machineMode, sensorType);
                case EnumTypes.FeatureTypeEnum.Ellipse: return GenerateEllipse(machineMode, sensorType);
                case EnumTypes.FeatureTypeEnum.RoundSlot: return GenerateRoundSlot(machineMode, sensorType);
                case EnumTypes.FeatureTypeEnum.SquareSlot: return GenerateSquareSlot(machineMode, sensorType);
                case EnumTypes.FeatureTypeEnum.NotchSlot: return GenerateNotchSlot(machineMode, sensorType);
                case EnumTypes.FeatureTypeEnum.Polygon: return GeneratePolygon(machineMode, sensorType);
                case EnumTypes.FeatureTypeEnum.Cylinder: return GenerateCylinder(machineMode, sensorType);
                case EnumTypes.FeatureTypeEnum.Cone: return GenerateCone(machineMode, sensorType);
                case EnumTypes.FeatureTypeEnum.Sphere: return GenerateSphere((machineMode), (sensorType));
                // Any feature type not listed above throws System.Exception with a fixed message.
                // Generate lets it propagate, so nothing is returned for that feature.
                default: throw new Exception("Cannot create dummy strategy");
            }
        }
#endregion
    }
}
