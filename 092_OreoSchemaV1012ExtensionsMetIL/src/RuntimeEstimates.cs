using BelleZa.SdcSchema.lanrefen.vm.v1_0_0;
using System;
using System.Collections.Generic;

namespace Oreo.Schema.V1012.Extensions.MetIL
{
    /// <summary>
    /// Runtime estimate figures for a routine. Counts and times start at zero and nothing here
    /// checks their range or units.
    /// </summary>
    public class RuntimeEstimates
    {
        /// <summary>
        /// Initialized so a new instance serializes an empty list rather than null; a setter can
        /// still assign null.
        /// </summary>
        public List<SdcToolAssembly__Ref> ToolAssemblyRefs { get; set; } = new List<SdcToolAssembly__Ref>();

        /// <summary>
        /// Initialized empty for the same reason; entries are not deduplicated against
        /// ToolAssemblyRefs.
        /// </summary>
        public List<RuntimeProbeData> Probes { get; set; } = new List<RuntimeProbeData>();

        // Integer representing the total number of commands in the MetIL Instruction Free Form.
        public int TotalInstructionCount { get; set; }


        // Integer representing number of measure points
        public int NumberMeasurePoints { get; set; }


        //Integer representing number of scans.
        public int NumberScans { get; set; }

        //Integer representing number of calculations
        public int NumberCalculations { get; set; }

        //Total time measuring
        public Double TotalMeasureTime { get; set; }

        //Total time moving
        public Double TotalMoveTime { get; set; }

        //Total time scanning
        public Double TotalScanTime { get; set; }

        //Total time to complete all instructions, asynchronously
        public Double TotalRoutineTime { get; set; }
    }
}
