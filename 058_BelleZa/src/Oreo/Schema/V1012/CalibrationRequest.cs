/*
 * Groups calibration requests under one machine assembly reference. Each request names an assembly
 * and carries string context entries and named float parameters.
 */
using System;
using System.Collections.Generic;
using System.Runtime.CompilerServices;
using BelleZa.SdcSchema.lanrefen.generated;
using BelleZa.SdcSchema.lanrefen.prd.v1_0_0;
using BelleZa.SdcSchema.lanrefen.v1_0_0;
using BelleZa.SdcSchema.lanrefen.vm.v1_0_0;

namespace Oreo.Schema.V1012
{
    public class CalibrationRequestSet
    {
        public SdcMachineAssembly__Ref MachineAssembly = new SdcMachineAssembly__Ref();

        public List<CalibrationRequest> CalibrationRequests = new List<CalibrationRequest>();
    }

    public class CalibrationRequest
    {
        /// <summary>
        /// This field has no initializer, so it holds its type's default until it is assigned.
        /// </summary>
        public SdcAssembly__Ref AssemblyRef;

        public Dictionary<string, String> Context = new Dictionary<string, string>();

        public Dictionary<string, float> Parameters = new Dictionary<string, float>();
    }
}
