/*
 * Holds one alignment record that belongs to a machine assembly, and maps it to and from JSON
 * through Json.NET attributes. The record has a name, a modified time, free-form string properties
 * and an SdcMatrix4 transform. The typed AlignmentRef is written as "_id" and is also exposed as
 * the general Sdc__Ref through Ref. Clone builds a new instance from the current values and gives
 * it its own copy of the properties map.
 */
using System;
using System.Linq;
using Newtonsoft.Json;
using System.Collections.Generic;
using BelleZa.SdcSchema.lanrefen.generated;
using BelleZa.SdcSchema.lanrefen.mt.v1_0_0;
using BelleZa.SdcSchema.lanrefen.vm.v1_0_0;
using BelleZa.SdcSchema.lanrefen.v1_0_0;

namespace BelleZa.SdcSchema.amexecute.runtime.v1_0_0 {
	[JsonObject]
	public class SdcAlignment : ISdcAlignment, ISdcSerializable, IRefable, ICloneable {
		[JsonIgnore]
		public const string SdcStaticJsonType = "amexecute.runtime:Alignment-1.0.0";
		[JsonIgnore]
		public const string SdcBareTypeName = "Alignment";

		[JsonIgnore]
		public Sdc__Ref Ref { get => (Sdc__Ref)AlignmentRef; }

		/// <summary>
		/// Optional in JSON: when "_id" is absent the value stays Empty, and no fresh id is made.
		/// </summary>
		[JsonProperty("_id", Required = Required.Default)]
		public SdcAlignment__Ref AlignmentRef { get; set; } = SdcAlignment__Ref.Empty;

		/// <summary>
		/// Required.Always makes Json.NET reject input without "machineAssembly"; the Empty default
		/// only covers instances built in code.
		/// </summary>
		[JsonProperty("machineAssembly", Required = Required.Always)]
		public SdcMachineAssembly__Ref MachineAssembly { get; set; } = SdcMachineAssembly__Ref.Empty;

		[JsonProperty("name", Required = Required.Always)]
		public string Name { get; set; } = "";

		[JsonProperty("lastModifiedTimestamp", Required = Required.Always)]
		public SdcDateTime LastModifiedTimestamp { get; set; } = new SdcDateTime();

		[JsonProperty("properties", Required = Required.Default)]
		public Dictionary<string,string> Properties { get; set; } = new Dictionary<string,string>();

		[JsonProperty("transform", Required = Required.Always)]
		public SdcMatrix4 Transform { get; set; } = new SdcMatrix4();

		public virtual object Clone() {
			return new SdcAlignment {
				AlignmentRef = this.AlignmentRef,
				MachineAssembly = this.MachineAssembly,
				Name = this.Name,
				LastModifiedTimestamp = this.LastModifiedTimestamp,
				Properties = this.Properties.ToDictionary(entry => entry.Key, entry => entry.Value),
				Transform = this.Transform,
			};
		}

		[JsonIgnore]
		public string SdcJsonType { get => SdcStaticJsonType; }
	}
}
