/*
 * Defines two tracking records about step list stalls, each reporting a fixed fully qualified type
 * name. Each record has a short constructor that sets only the machine assembly reference and
 * leaves the other members at their defaults. Its full constructor also sets the inherited request
 * id and the step list id, plus the task names on the task-stalls record.
 */
using Newtonsoft.Json.Linq;
using Oreo.Schema.V1012.Exceptions;
using System.Collections.Generic;

namespace Oreo.Schema.V1012
{
    public class FirILStepListStallCompleteRecord : FirILTrackingRecord
    {
        public int StepListId { get; set; }

        public FirILStepListStallCompleteRecord(BelleZa.SdcSchema.lanrefen.vm.v1_0_0.SdcMachineAssembly__Ref machineAssemblyRef)
        {
            MachineAssemblyRef = machineAssemblyRef;
        }

        public FirILStepListStallCompleteRecord(BelleZa.SdcSchema.lanrefen.vm.v1_0_0.SdcMachineAssembly__Ref machineAssemblyRef, int requestId, int steplistid)
        {
            MachineAssemblyRef = machineAssemblyRef;
            RequestId = requestId;
            StepListId = steplistid;
        }

        public override string SdcJsonType
        {
            get
            {
                // A literal equal to the class's full name, so it does not follow a rename or move
                // of the class.
                return "Oreo.Schema.V1012.FirILStepListStallCompleteRecord";
            }
        }

    }

    public class FirILStepListTaskStalls : FirILTrackingRecord
    {
        public int StepListId { get; set; }
        /// <summary>
        /// Holds the list the caller passed, not a copy. It stays null after the short constructor.
        /// </summary>
        public IList<string> TaskNames { get; set; }


        public FirILStepListTaskStalls(BelleZa.SdcSchema.lanrefen.vm.v1_0_0.SdcMachineAssembly__Ref machineAssemblyRef)
        {
            MachineAssemblyRef = machineAssemblyRef;
        }

        public FirILStepListTaskStalls(BelleZa.SdcSchema.lanrefen.vm.v1_0_0.SdcMachineAssembly__Ref machineAssemblyRef, int requestId, int steplistid, IList<string> tasknames)
        {
            MachineAssemblyRef = machineAssemblyRef;
            RequestId = requestId;
            StepListId = steplistid;
            TaskNames = tasknames;
        }

        public override string SdcJsonType
        {
            get
            {
                return "Oreo.Schema.V1012.FirILStepListTaskStalls";
            }
        }
    }
}
