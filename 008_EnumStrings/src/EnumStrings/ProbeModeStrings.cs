using EnumTypes;
using System;

namespace EnumStrings
{
    public static class ProbeModeStrings
    {
        /// <summary>
        /// Machine mode is matched case-insensitively, so "manual" and "Manual" both pick the
        /// manual variant; any other value, including null, gives the automatic one.
        /// </summary>
        public static ProbeMachineMode Mode(string probeType, string machineMode)
        {
            bool inManual = string.Compare(machineMode, "MANUAL", StringComparison.OrdinalIgnoreCase) == 0;
            // Probe type is matched exactly and is case-sensitive, so "ttp" falls through to the
            // exception.
            switch (probeType)
            {
                case "TTP":
                    return inManual ? ProbeMachineMode.TTP_MANUAL : ProbeMachineMode.TTP_AUTO;
                case "ANALOG":
                    return inManual ? ProbeMachineMode.ANALOG_MANUAL : ProbeMachineMode.ANALOG_AUTO;
                case "VISION":
                    return inManual ? ProbeMachineMode.VISION_MANUAL : ProbeMachineMode.VISION_AUTO;
                case "LASER":
                    return inManual ? ProbeMachineMode.LASER_MANUAL : ProbeMachineMode.LASER_AUTO;
            }
            // Reached for any unlisted or null probe type.
            throw new ArgumentException("Invalid probe type");
        }
    }
}
