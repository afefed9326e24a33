/*
 * Builds a fixed, in-memory set of strategy records for testing or demos. It creates three
 * StrategyData entries, each tagged with a feature type, the sensor type "TTP" and a machine mode,
 * and each carrying typed parameters whose values are kept as strings.
 */
using System;
using System.Collections.Generic;
using ConfigServerInterface;
using EnumTypes;


namespace DefaultsHelper
{
    public static class MockCommandGenerator
    {
        /// <summary>
        /// Pairs a parameter type with its string value; values such as "2.3" are not parsed here.
        /// </summary>
        private static ParameterData CreateParameter(ParameterTypeEnum inType, string inValue)
        {
            return new ParameterData() { Type = inType, Value = inValue};
        }

        public static List<StrategyData> GetCommands()
        {
            // A new list is built on every call, so callers may change the returned records
            // without affecting later calls. The two MANUAL entries differ in feature type and in
            // parameter count (three versus four).
            return new List<StrategyData>()
            {
            new StrategyData() { FeatureType = FeatureTypeEnum.Touch, SensorType = "TTP", MachineMode = "MANUAL",
                Parameters =  new List<ParameterData>(){ CreateParameter(ParameterTypeEnum.BLINDSPEED, "1"), CreateParameter(ParameterTypeEnum.MaxConsecutiveCalculatorErrors , "6"), CreateParameter(ParameterTypeEnum.OVERTHROWDISTANCE , "2.3") },
            },
            new StrategyData() { FeatureType = FeatureTypeEnum.Simple, SensorType = "TTP", MachineMode = "MANUAL",
                Parameters = new List<ParameterData>() { CreateParameter(ParameterTypeEnum.BLINDSPEED, "1"), CreateParameter(ParameterTypeEnum.MaxConsecutiveCalculatorErrors, "7"), CreateParameter(ParameterTypeEnum.OVERTHROWDISTANCE, "2.3"), CreateParameter(ParameterTypeEnum.PadWidth, "1.2") },
            },
            new StrategyData() { FeatureType = FeatureTypeEnum.ZAxis, SensorType = "TTP", MachineMode = "DCC",
                Parameters = new List<ParameterData>() { CreateParameter(ParameterTypeEnum.BLINDSPEED, "1"), CreateParameter(ParameterTypeEnum.MaxConsecutiveCalculatorErrors, "7"), CreateParameter(ParameterTypeEnum.OVERTHROWDISTANCE, "2.3"), CreateParameter(ParameterTypeEnum.PadWidth, "1.2") },
            },
            };
        }
    }
}
