using System;
using System.Collections.Generic;
using ConfigServerInterface;
using EnumTypes;


namespace DefaultsHelper
{
    /// <summary>
    /// Fixed sample strategies for exercising the defaults without a live config server.
    /// </summary>
    public static class MockCommandGenerator
    {
        private static ParameterData CreateParameter(ParameterTypeEnum inType, string inValue)
        {
            return new ParameterData() { Type = inType, Value = inValue};
        }

        /// <summary>
        /// Builds a fresh list on each call, so callers may change it freely. Only the Z_AXIS entry
        /// uses DCC mode; the other two are TTP in MANUAL mode.
        /// </summary>
        public static List<StrategyData> GetCommands()
        {
            return new List<StrategyData>()
            {
            new StrategyData() { FeatureType = FeatureTypeEnum.TOUCH, SensorType = "TTP", MachineMode = "MANUAL",
                Parameters =  new List<ParameterData>(){ CreateParameter(ParameterTypeEnum.BLINDSPEED, "1"), CreateParameter(ParameterTypeEnum.MAX_CONSECUTIVE_CALCULATOR_ERRORS , "6"), CreateParameter(ParameterTypeEnum.OVERTHROWDISTANCE , "2.3") },
            },
            new StrategyData() { FeatureType = FeatureTypeEnum.SIMPLE, SensorType = "TTP", MachineMode = "MANUAL",
                Parameters = new List<ParameterData>() { CreateParameter(ParameterTypeEnum.BLINDSPEED, "1"), CreateParameter(ParameterTypeEnum.MAX_CONSECUTIVE_CALCULATOR_ERRORS, "7"), CreateParameter(ParameterTypeEnum.OVERTHROWDISTANCE, "2.3"), CreateParameter(ParameterTypeEnum.PAD_WIDTH, "1.2") },
            },
            new StrategyData() { FeatureType = FeatureTypeEnum.Z_AXIS, SensorType = "TTP", MachineMode = "DCC",
                Parameters = new List<ParameterData>() { CreateParameter(ParameterTypeEnum.BLINDSPEED, "1"), CreateParameter(ParameterTypeEnum.MAX_CONSECUTIVE_CALCULATOR_ERRORS, "7"), CreateParameter(ParameterTypeEnum.OVERTHROWDISTANCE, "2.3"), CreateParameter(ParameterTypeEnum.PAD_WIDTH, "1.2") },
            },
            };
        }
    }
}
