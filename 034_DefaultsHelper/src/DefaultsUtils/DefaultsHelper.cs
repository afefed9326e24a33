/*
 * Answers which feature types and parameter types are available, from a strategy list and the
 * probe and machine modes given at construction. GetCommandTypes returns a fixed vision set for
 * Clearance and Remeasure. Otherwise it keeps the strategies whose mapped probe mode matches.
 * GetParameterTypes collects the parameter types of every strategy with a given feature type. Both
 * return an empty result for a null strategy list.
 */
using System;
using System.Collections.Generic;
using EnumStrings;
using EnumTypes;
using ConfigServerInterface;


namespace DefaultsUtils
{
	public class DefaultsHelper
	{
        private readonly List<StrategyData> strategies;

        private readonly ProbeMachineMode probeMachineMode;
        private readonly MachineModeEnum machineMode;

        /// <summary>
        /// The list is stored by reference, not copied, so later changes made by the caller are
        /// seen by these queries.
        /// </summary>
        public DefaultsHelper(List<StrategyData> _strategies, ProbeMachineMode _probeMachineMode, MachineModeEnum _machineMode)     // constructor
        {
            strategies = _strategies;
            probeMachineMode = _probeMachineMode;
            machineMode = _machineMode;
        }

        /// <summary>
        /// Turns the strategy's sensor type and machine mode strings into a ProbeMachineMode so it
        /// can be compared with the configured mode.
        /// </summary>
        private ProbeMachineMode GetProbeMode(StrategyData strategy)
        {
            return ProbeModeStrings.Mode(strategy.SensorType, strategy.MachineMode);
        }

        public IEnumerable<FeatureTypeEnum> GetCommandTypes()
        {
            // check for special mode first
            if ((probeMachineMode == ProbeMachineMode.Clearance) || (probeMachineMode == ProbeMachineMode.Remeasure))
            {
                return GetAllowedVisionCommandTypes();
            }

            // A set, so a feature type shared by several matching strategies is returned once.
            HashSet<FeatureTypeEnum> commandTypes = new HashSet<FeatureTypeEnum>();  // something to store our command types in

            if (strategies != null)
            {
                foreach (StrategyData strategy in strategies)
                {
                    // Laser strategies are left out in Config mode, even when their probe mode
                    // matches.
                    if ((strategy.FeatureType == FeatureTypeEnum.Laser) && machineMode == MachineModeEnum.Config)
                    {
                        continue;
                    }
                    if (GetProbeMode(strategy) == probeMachineMode)
                    {
                        commandTypes.Add(strategy.FeatureType);
                    }
                }
            }
        
            return commandTypes;  // return it all
        }

        public IEnumerable<FeatureTypeEnum> GetAllowedVisionCommandTypes()
        {
            return (new HashSet<FeatureTypeEnum> { FeatureTypeEnum.ExternalSensorSearch, FeatureTypeEnum.Thickness, FeatureTypeEnum.StructuredLight, FeatureTypeEnum.Calibrate,
                        FeatureTypeEnum.Measure, FeatureTypeEnum.XAxis, FeatureTypeEnum.YAxis, FeatureTypeEnum.Goto, FeatureTypeEnum.ZAxis1, FeatureTypeEnum.ZAxis2, 
                        FeatureTypeEnum.SensorSearch, FeatureTypeEnum.Pattern });
        }

        /// <summary>
        /// Probe mode is not checked here, and duplicates are kept: each matching strategy's
        /// parameter types are appended in list order. With the mock data, Simple yields
        /// BLINDSPEED, MaxConsecutiveCalculatorErrors, OVERTHROWDISTANCE and PadWidth.
        /// </summary>
        public List<ParameterTypeEnum> GetParameterTypes(FeatureTypeEnum strategyType)
        {
            List<ParameterTypeEnum> parameterTypes = new List<ParameterTypeEnum>();
            if (strategies != null)
            {
                foreach (StrategyData strategy in strategies)
                {
                    if (strategy.FeatureType == strategyType)
                    {
                        foreach (ParameterData parameter in strategy.Parameters)
                        {
                            parameterTypes.Add(parameter.Type);
                        }
                    }
                }
            }
            return parameterTypes;
        }
    }
}
