/*
 * Holds one key/value string pair that belongs to a machine assembly, and maps it to and from JSON
 * with Json.NET attributes. Its typed reference is also exposed as the general Sdc__Ref. Clone
 * returns a new instance with the same four values.
 */
using System;
using Newtonsoft.Json;
using BelleZa.SdcSchema.lanrefen.generated;
using BelleZa.SdcSchema.lanrefen.vm.v1_0_0;

namespace BelleZa.SdcSchema.amexecute.runtime.v1_0_0 {
	[JsonObject]
	public class SdcConfigurationValue : ISdcConfigurationValue, ISdcSerializable, IRefable, ICloneable {
		[JsonIgnore]
		public const string SdcStaticJsonType = "amexecute.runtime:ConfigurationValue-1.0.0";
		[JsonIgnore]
		public const string SdcBareTypeName = "ConfigurationValue";

		[JsonIgnore]
		public Sdc__Ref Ref { get => (Sdc__Ref)ConfigurationValueRef; }

		[JsonProperty("_id", Required = Required.Default)]
		public SdcConfigurationValue__Ref ConfigurationValueRef { get; set; } = SdcConfigurationValue__Ref.Empty;

		/// <summary>
		/// This member, "key" and "value" are Required.Always, so JSON that lacks any of them fails
		/// to deserialize. Only "_id" may be omitted, which leaves Empty.
		/// </summary>
		[JsonProperty("machineAssembly", Required = Required.Always)]
		public SdcMachineAssembly__Ref MachineAssembly { get; set; } = SdcMachineAssembly__Ref.Empty;

		[JsonProperty("key", Required = Required.Always)]
		public string Key { get; set; } = "";

		[JsonProperty("value", Required = Required.Always)]
		public string Value { get; set; } = "";

		public virtual object Clone() {
			return new SdcConfigurationValue {
				ConfigurationValueRef = this.ConfigurationValueRef,
				MachineAssembly = this.MachineAssembly,
				Key = this.Key,
				Value = this.Value,
			};
		}

		[JsonIgnore]
		public string SdcJsonType { get => SdcStaticJsonType; }
	}
}
