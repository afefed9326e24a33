/*
 * Turns a probe type text and a machine mode text into one of eight ProbeMachineMode values,
 * choosing the manual or DCC variant of each probe kind.
 */
using EnumTypes;
using System;

namespace EnumStrings
{
    public static class ProbeModeStrings
    {
        public static ProbeMachineMode Mode(string probeType, string machineMode)
        {
            bool inManual = string.Compare(machineMode, "MANUAL", StringComparison.OrdinalIgnoreCase) == 0;
            // Probe type must match exactly and in capitals, so "ttp" or null reaches the throw.
            // Any machine mode other than MANUAL in any case, null included, picks the DCC value.
            switch (probeType)
            {
                case "TTP":
                    return inManual ? ProbeMachineMode.TouchManual : ProbeMachineMode.TouchDCC;
                case "ANALOG":
                    return inManual ? ProbeMachineMode.ScanManual : ProbeMachineMode.ScanDCC;
                case "VISION":
                    return inManual ? ProbeMachineMode.VisionManual : ProbeMachineMode.VisionDCC;
                case "LASER":
                    return inManual ? ProbeMachineMode.LaserManual : ProbeMachineMode.LaserDCC;
            }
            throw new ArgumentException("Invalid probe type");
        }
    }
}
