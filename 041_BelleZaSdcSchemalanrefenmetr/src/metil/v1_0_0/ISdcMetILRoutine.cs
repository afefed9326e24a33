using System;
using System.Collections.Generic;
using System.Text.Json;
using Newtonsoft.Json;
using Newtonsoft.Json.Linq;

using BelleZa.SdcSchema.lanrefen.generated;
using BelleZa.SdcSchema.lanrefen.metr.metil.v1_0_0;
using BelleZa.SdcSchema.lanrefen.metr.metil.instructions.v1_0_2;
using BelleZa.SdcSchema.lanrefen.metr.metil.instructions.v1_0_0;
using BelleZa.SdcSchema.lanrefen.metr.metil.instructions.v1_0_3;
using BelleZa.SdcSchema.lanrefen.v1_0_0;
using BelleZa.SdcSchema.lanrefen.vm.v1_0_0;


namespace BelleZa.SdcSchema.lanrefen.metr.metil.v1_0_0
{
	/// <summary>
	/// A named routine for one machine assembly, holding its ordered instruction list and its trace
	/// log.
	/// </summary>
	[JsonObject]
	public interface ISdcMetILRoutine : ISdcSerializable, IRefable
	{
		#region Properties

		/// <summary>
		/// Serialized as "_id", the same key the instructions use for their own reference.
		/// </summary>
		[JsonProperty("_id")]
		SdcMetILRoutine__Ref MetILRoutineRef { get; set; }

		/// <summary>
		/// Required key, although a null value still passes the presence check.
		/// </summary>
		[JsonRequired]
		[JsonProperty("name")]
		String Name { get; set; }

		/// <summary>
		/// Required reference to the machine assembly that the routine runs on.
		/// </summary>
		[JsonRequired]
		[JsonProperty("machineAssembly")]
		SdcMachineAssembly__Ref MachineAssembly { get; set; }

		/// <summary>
		/// The time when the routine was created according to the creator's system time.
		/// </summary>
		[JsonRequired]
		[JsonProperty("creationTime")] // Needs to support ISO 8601 time format with milliseconds...
		ISdcDateTime CreationTime { get; set; }

		/// <summary>
		/// The instructions that will be performed during execution of the MetIL routine.
		/// </summary>
		[JsonProperty("instructions",NullValueHandling=NullValueHandling.Ignore)]
		List<ISdcMetILInstruction> Instructions { get; }

		/// <summary>
		/// Logs for a routine.
		/// </summary>
		[JsonProperty("traceLog",NullValueHandling=NullValueHandling.Ignore)]
		List<ISdcMetILTrace?> TraceLog { get; }

		#endregion Properties
	}
}
