/*
 * Holds one execution request: the current command and status, the routine, machine assembly,
 * instruction or calibration set it concerns, and a history of commands, each with a time and
 * status. The request's identity is its "_id" reference, which the reference's parameterless
 * constructor creates for each new instance.
 */
using System;
using System.Collections.Generic;
using System.Runtime.CompilerServices;
using BelleZa.SdcSchema.lanrefen.generated;
using BelleZa.SdcSchema.lanrefen.metr.metil.v1_0_0;
using BelleZa.SdcSchema.lanrefen.v1_0_0;
using BelleZa.SdcSchema.lanrefen.vm.v1_0_0;

namespace Oreo.Schema.V1012
{
    public class ExecutionRequest : ISdcSerializable, IRefable
    {
        /// <summary>
        /// Read from the reference on each access, so replacing ExecutionRequestRef changes the
        /// ExecutionId.
        /// </summary>
        public Guid ExecutionId => ExecutionRequestRef.AsGuid;

        public CommandType CurrentCommandType { get; set; }

        public ExecutionRequestStatus CurrentStatus { get; set; }

        public SdcMetILRoutine__Ref MetILRoutineRef { get; set; }

        public SdcMachineAssembly__Ref MachineAssembly { get; set; }

        public BelleZa.SdcSchema.lanrefen.metr.metil.instructions.v1_0_0.ISdcMetILInstruction MetILInstruction { get; set; }

        public CalibrationRequestSet CalibrationRequestSet { get; set; }

        [Newtonsoft.Json.JsonIgnore]
        public Sdc__Ref Ref => ExecutionRequestRef;


        [Newtonsoft.Json.JsonProperty("_id")]
        public ExecutionRequest__Ref ExecutionRequestRef { get; set; } = new ExecutionRequest__Ref();

        /// <summary>
        /// Starts empty.
        /// </summary>
        public List<CommandHistory> CommandHistory { get; set; } = new List<CommandHistory>();

        
        /// <summary>
        /// Returns a fixed type name string.
        /// </summary>
        public string SdcJsonType => "Oreo.Schema.V1012.ExecutionRequest";
    }

    public class CommandHistory
    {
        public CommandType CommandType { get; set; }

        public SdcDateTime Time { get; set; }

        public ExecutionRequestStatus ExecutionRequestStatus { get; set; }
    }
}
