/*
 * One measurement strategy. Its identity is feature type, sensor type, machine mode and probing
 * path name, and it holds an ordered list of parameters, serialized by XmlSerializer. Each
 * parameter keeps a back-reference to its strategy so that smart values can be evaluated against
 * ShapeInfo. That reference and ShapeInfo are not serialized and must be restored after loading:
 * ConnectParametersToStrategy sets the reference, and every constructor creates a new ShapeInfo.
 * The remaining methods bring a parameter list up to the expected shape: they convert an avoidance
 * move into offset parameters, align smart flags and rule sets with the generator's reference
 * strategy, and insert missing parameters. Changing UserName updates IsModified.
 */
using System;
using System.Collections.Generic;

namespace ConfigServerInterface
{
    public class StrategyData
    {
        /// <summary>
        /// Starts empty so that the first UserName assignment never marks the strategy as modified.
        /// </summary>
        private string _UserName = "";

        /// <summary>
        /// Parameters is left null here, so methods that enumerate it need it filled first, for
        /// example by deserialization.
        /// </summary>
        public StrategyData()
        {
            IsModified = false;
            IsDefault = false;
            IsRemovable = false;
            createShapeInfo();
        }

        /// <summary>
        /// Makes a removable copy named with the localized "New" prefix. IsDefault is not copied
        /// and stays false. Setting UserName here leaves IsModified false because the field is
        /// still empty at that point. st.Parameters must not be null.
        /// </summary>
        public StrategyData(StrategyData st)
        {
            UserName = CommonResources.Properties.Resources.New + st.UserName;
            FeatureType = st.FeatureType;
            SensorType = st.SensorType;
            MachineMode = st.MachineMode;
            ProbingPathName = st.ProbingPathName;
            DisplayProbingPathName = st.DisplayProbingPathName;
            IsUserDefined = st.IsUserDefined;

            Parameters = new List<ParameterData>();
            foreach (ParameterData param in st.Parameters)
            {
                Parameters.Add(new ParameterData(param));
            }

            // The copied parameters have a null Strategy, so they are pointed at this copy instead
            // of the source.
            ConnectParametersToStrategy();

            IsRemovable = true;

            createShapeInfo();
        }

        /// <summary>
        /// Must be called after deserialization, and whenever parameters are added, because
        /// Strategy is not stored in XML.
        /// </summary>
        public void ConnectParametersToStrategy()
        {
            foreach (ParameterData param in Parameters)
            {
                param.Strategy = this;
            }
        }

        /// <summary>
        /// Derives the display name from MapDisplayName. A strategy named with the TTP user
        /// strategy label becomes non-removable; any other name leaves IsRemovable unchanged.
        /// </summary>
        public void InitializeDisplayName()
        {
            DisplayProbingPathName = DefaultStrategiesDataMap.MapDisplayName(ProbingPathName);
            if (UserName == CommonResources.Properties.Resources.TTP_User_Strategy_Label)
            {
                IsRemovable = false;
            }
        }

        public void createShapeInfo()
        {
            ShapeInfo = new ShapeData();
        }

        [System.Xml.Serialization.XmlElement]
        public EnumTypes.FeatureTypeEnum FeatureType { get; set; }

        [System.Xml.Serialization.XmlElement]
        public string SensorType { get; set; }

        [System.Xml.Serialization.XmlElement]
        public string MachineMode { get; set; }

        [System.Xml.Serialization.XmlElement]
        public string ProbingPathName { get; set; }

        [System.Xml.Serialization.XmlElement("ParameterData")]
        public List<ParameterData> Parameters { get; set; }

        [System.Xml.Serialization.XmlIgnore]
        public string DisplayProbingPathName { get; set; }

        [System.Xml.Serialization.XmlElement]
        public string UserName
        {
            get { return _UserName; }
            set
            {
                // Example: "" to "A" is not a modification. "A" to "B" sets IsModified. Setting
                // "A" again resets IsModified to false, because each assignment recomputes the
                // flag.
                IsModified = _UserName != "" && _UserName != value;
                _UserName = value;
            }
        }

        [System.Xml.Serialization.XmlElement]
        public bool IsDefault { get; set; }

        [System.Xml.Serialization.XmlElement]
        public bool IsUserDefined { get; set; }

        [System.Xml.Serialization.XmlIgnore]
        public bool IsModified { get; set; }

        [System.Xml.Serialization.XmlElement]
        public bool IsRemovable { get; set; }

        [System.Xml.Serialization.XmlIgnore]
        public ShapeData ShapeInfo { get; set; }

        /// <summary>
        /// Acts only when IsSameStrategy matches and does not copy UserName. Every target parameter
        /// is tried against every source parameter, and only a full match copies a value, so with
        /// duplicate matches the last source wins.
        /// </summary>
        public void CopyFrom(StrategyData sourceData)
        {
            if (IsSameStrategy(sourceData))
            {
                IsDefault = sourceData.IsDefault;
                IsModified = sourceData.IsModified;
                foreach (ParameterData param1 in Parameters)
                {
                    foreach (ParameterData param2 in sourceData.Parameters)
                    {
                        param1.CopyFrom(param2);
                    }
                }
            }
        }

        /// <summary>
        /// Replaces an AvoidanceMove parameter with the two BetweenOffset parameters, which take
        /// its value. Either one is added as a Double when it is missing. It then adds AlongFeature
        /// after AvoidanceType when no AlongFeature exists. Example: [AvoidanceType, AvoidanceMove
        /// "5"] becomes [AvoidanceType, AlongFeature, BetweenOffsetBetweenHeight "5",
        /// BetweenOffsetBetweenUseHeight "5"].
        /// </summary>
        public void DealWithAvoidanceMoveParameters()
        {
            bool alongFeature = false;
            int indexOfPause = -1;
            foreach (ParameterData param in Parameters)
            {
                if (param.Type == EnumTypes.ParameterTypeEnum.AvoidanceType)
                {
                    // If no move is found, the last AvoidanceType wins; otherwise this is the last
                    // one before the move.
                    indexOfPause = Parameters.IndexOf(param);
                }
                else if (param.Type == EnumTypes.ParameterTypeEnum.AlongFeature)
                {
                    alongFeature = true;
                }
                else if (param.Type == EnumTypes.ParameterTypeEnum.AvoidanceMove)
                {
                    // replace the parameter
                    for (int i = 0; i < 2; i++)
                    {
                        bool parameterFound = false;
                        EnumTypes.ParameterTypeEnum paramToCheck = i == 0
                            ? EnumTypes.ParameterTypeEnum.BetweenOffsetBetweenHeight
                            : EnumTypes.ParameterTypeEnum.BetweenOffsetBetweenUseHeight;
                        // This inner pass finishes before the Add below, so appending does not
                        // disturb this enumeration, and the outer loop stops right after.
                        foreach (ParameterData param2 in Parameters)
                        {
                            if (param2.Type == paramToCheck)
                            {
                                parameterFound = true;
                                param2.Value = param.Value;
                            }
                        }

                        if (!parameterFound)
                        {
                            Parameters.Add(new ParameterData(paramToCheck, param.Value,
                                EnumTypes.ParameterDataType.Double, true, false));
                        }
                    }

                    // Removing changes the list being enumerated, so the loop must stop here. This
                    // means an AVOIDANCE_TYPE entry after the move is never seen; an ALONG_FEATURE
                    // entry is looked for again below.
                    Parameters.Remove(param);
                    break;
                }
            }

            if (!alongFeature && indexOfPause > -1 &&
                !Parameters.Exists(p => p.Type == EnumTypes.ParameterTypeEnum.AlongFeature))
            {
                // The move and the appended parameters come after AvoidanceType, so the recorded
                // index still points at it and the default "ALONG FEATURE VECTOR" goes directly
                // after it.
                Parameters.Insert(indexOfPause + 1, new ParameterData(
                    EnumTypes.ParameterTypeEnum.AlongFeature, "ALONG FEATURE VECTOR",
                    EnumTypes.ParameterDataType.String, false, false));
            }
        }

        /// <summary>
        /// Generates the reference strategies for this machine mode, sensor type and feature type,
        /// and keeps those with the same mode, sensor and probing path name. For each smartable
        /// reference parameter, it aligns the smart flags of this strategy's parameters that have
        /// the same type, data type and name, ignoring their current smart state. It then attaches
        /// a default rule set to certain ColumnSlot and StructuredCylinder parameters that use
        /// rules but have none.
        /// </summary>
        public void CheckSmartableParameters()
        {
            // MachineMode and SensorType are stored as strings and are converted to enums for the
            // generator.
            EnumTypes.MachineModeEnum theMachineMode =
                EnumStrings.MachineModeStrings.Instance.Type(MachineMode);
            EnumTypes.SensorTypeEnum theSensorType = EnumStrings.SensorTypeStrings.Instance.Type(SensorType);

            List<StrategyData> allStrategies =
                ConfigServerBridge.DummyStrategyGenerator.GenerateSingle(theMachineMode, theSensorType,
                    FeatureType, false);

            foreach (StrategyData st in allStrategies)
            {
                if (MachineMode == st.MachineMode && SensorType == st.SensorType &&
                    ProbingPathName == st.ProbingPathName)
                {
                    foreach (ParameterData param in st.Parameters)
                    {
                        if (!param.Smartable)
                        {
                            continue;
                        }

                        foreach (ParameterData sp in Parameters)
                        {
                            if (!sp.IsSameParameter(param, false))
                            {
                                continue;
                            }

                            if (sp.Smartable)
                            {
                                // If the reference needs no rule, the parameter is marked
                                // rule-less and smart, but only when it was not already rule-less.
                                if (param.SmartNoRule)
                                {
                                    if (!sp.SmartNoRule)
                                    {
                                        sp.SmartNoRule = true;
                                        sp.Smart = true;
                                    }
                                }
                                else if (sp.SmartNoRule != param.SmartNoRule)
                                {
                                    sp.SmartNoRule = param.SmartNoRule;
                                    sp.Smart = param.Smart;
                                }
                            }
                            else
                            {
                                // A parameter that was not smartable becomes smartable. Smart is
                                // switched on only when the reference needs no rule.
                                sp.Smartable = true;
                                sp.Smart = param.SmartNoRule;
                                sp.SmartNoRule = param.SmartNoRule;
                            }

                            // Rule sets are added only when none exists and the parameter uses
                            // rules. Parameters not listed below keep a null rule set, so their
                            // smart value falls back to Value.
                            if (sp.RuleDataSet == null && !sp.SmartNoRule)
                            {
                                if (FeatureType == EnumTypes.FeatureTypeEnum.ColumnSlot &&
                                    sp.Type == EnumTypes.ParameterTypeEnum.ColumnSlotNumberOfHits)
                                {
                                    sp.RuleDataSet = ConfigServerBridge.DummyStrategyHelper
                                        .CreateRuleDataSetForHits();
                                }
                                else if (FeatureType == EnumTypes.FeatureTypeEnum.StructuredCylinder &&
                                         sp.Type == EnumTypes.ParameterTypeEnum
                                             .StructuredCylinderNumberOfHitsPerLevel)
                                {
                                    sp.RuleDataSet = ConfigServerBridge.DummyStrategyHelper
                                        .CreateRuleDataSetForHitsPerLevel();
                                }
                                else if ((FeatureType == EnumTypes.FeatureTypeEnum.ColumnSlot ||
                                          FeatureType == EnumTypes.FeatureTypeEnum.StructuredCylinder) &&
                                         sp.Type == EnumTypes.ParameterTypeEnum.ColumnSlotPointDensity)
                                {
                                    sp.RuleDataSet = ConfigServerBridge.DummyStrategyHelper
                                        .CreateRuleDataSetForPointDensity();
                                }
                                else if ((FeatureType == EnumTypes.FeatureTypeEnum.ColumnSlot ||
                                          FeatureType == EnumTypes.FeatureTypeEnum.StructuredCylinder) &&
                                         sp.Type == EnumTypes.ParameterTypeEnum.ColumnSlotScanSpeed)
                                {
                                    sp.RuleDataSet = ConfigServerBridge.DummyStrategyHelper
                                        .CreateRuleDataSetForScanSpeed();
                                }
                                else if ((FeatureType == EnumTypes.FeatureTypeEnum.ColumnSlot ||
                                          FeatureType == EnumTypes.FeatureTypeEnum.StructuredCylinder) &&
                                         sp.Type == EnumTypes.ParameterTypeEnum.ColumnSlotAcceleration)
                                {
                                    sp.RuleDataSet = ConfigServerBridge.DummyStrategyHelper
                                        .CreateRuleDataSetForAcceleration();
                                }
                            }
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Matches by Type alone. When the type is missing, the given object itself is inserted at
        /// the front and its Strategy is not set.
        /// </summary>
        public void checkAndAddAddMissingParameter(ParameterData parameterDataToCheck)
        {
            bool paramExist = false;
            foreach (ParameterData parameterData in Parameters)
            {
                if (parameterData.Type == parameterDataToCheck.Type)
                {
                    paramExist = true;
                }
            }

            if (!paramExist)
            {
                Parameters.Insert(0, parameterDataToCheck);
            }
        }

        /// <summary>
        /// Safe to call repeatedly: UseDccAlignment, with value "FALSE", is added only when no
        /// parameter of that type exists.
        /// </summary>
        public void AddMissingParameters()
        {
            List<ParameterData> missingParameters = new List<ParameterData>
            {
                new ParameterData(EnumTypes.ParameterTypeEnum.UseDccAlignment,
                    "FALSE", EnumTypes.ParameterDataType.Bool, false, false, false)
            };

            foreach (ParameterData param in missingParameters)
            {
                checkAndAddAddMissingParameter(param);
            }
        }

        public void attachParameter(ParameterData _param)
        {
            // Appends without a duplicate check and does not set the parameter's Strategy.
            Parameters.Add(_param);
        }

        /// <summary>
        /// Identity is feature type, sensor type, machine mode and probing path name, compared
        /// exactly; UserName and parameters are not considered.
        /// </summary>
        public bool IsSameStrategy(StrategyData sourceData)
        {
            if (FeatureType == sourceData.FeatureType && SensorType == sourceData.SensorType &&
                MachineMode == sourceData.MachineMode && ProbingPathName == sourceData.ProbingPathName)
            {
                return true;
            }

            return false;
        }
    }
}
