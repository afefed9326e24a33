/*
 * Holds one record of data sent over a hardware transport for a machine assembly, with a direction
 * and a modified time, and maps it to and from JSON through Json.NET attributes. The typed
 * reference is written as "_id" and is also exposed as the general Sdc__Ref. Clone returns a new
 * instance with the same values.
 */
using System;
using Newtonsoft.Json;
using BelleZa.SdcSchema.lanrefen.generated;
using BelleZa.SdcSchema.lanrefen.vm.v1_0_0;
using BelleZa.SdcSchema.lanrefen.v1_0_0;

namespace BelleZa.SdcSchema.amexecute.runtime.v1_0_0 {
	[JsonObject]
	public class SdcHardwareCommunicationRecord : ISdcHardwareCommunicationRecord, ISdcSerializable, IRefable, ICloneable {
		[JsonIgnore]
		public const string SdcStaticJsonType = "amexecute.runtime:HardwareCommunicationRecord-1.0.0";
		[JsonIgnore]
		public const string SdcBareTypeName = "HardwareCommunicationRecord";

		[JsonIgnore]
		public Sdc__Ref Ref { get => (Sdc__Ref)HardwareCommunicationRecordRef; }

		/// <summary>
		/// Optional in JSON: when "_id" is missing the reference stays Empty.
		/// </summary>
		[JsonProperty("_id", Required = Required.Default)]
		public SdcHardwareCommunicationRecord__Ref HardwareCommunicationRecordRef { get; set; } = SdcHardwareCommunicationRecord__Ref.Empty;

		[JsonProperty("machineAssembly", Required = Required.Always)]
		public SdcMachineAssembly__Ref MachineAssembly { get; set; } = SdcMachineAssembly__Ref.Empty;

		[JsonProperty("transport", Required = Required.Always)]
		public string Transport { get; set; } = "";

		[JsonProperty("lastModifiedTimestamp", Required = Required.Always)]
		public SdcDateTime LastModifiedTimestamp { get; set; } = new SdcDateTime();

		/// <summary>
		/// Required.Always, like "transport" and "lastModifiedTimestamp", so JSON that lacks any of
		/// them fails to deserialize.
		/// </summary>
		[JsonProperty("data", Required = Required.Always)]
		public string Data { get; set; } = "";

		public virtual object Clone() {
			return new SdcHardwareCommunicationRecord {
				HardwareCommunicationRecordRef = this.HardwareCommunicationRecordRef,
				MachineAssembly = this.MachineAssembly,
				Transport = this.Transport,
				Direction = this.Direction,
				LastModifiedTimestamp = this.LastModifiedTimestamp,
				Data = this.Data,
			};
		}

		/// <summary>
		/// Optional and has no initializer, so a missing "direction" leaves the enum's default
		/// value; Clone copies it with the rest.
		/// </summary>
		[JsonProperty("direction", Required = Required.Default)]
		public SdcEnum_Direction__SdcHardwareCommunicationRecord Direction { get; set; }

		[JsonIgnore]
		public string SdcJsonType { get => SdcStaticJsonType; }
	}
}
