/*
 * Holds one calibration record and maps it to and from JSON through Json.NET attributes. The
 * record belongs to a machine assembly and an asset, and has a type string, a status, a modified
 * time and three string-to-string maps for results summary, context and formatting. The typed
 * CalibrationRef is written as "_id" and is also exposed as the general Sdc__Ref through Ref.
 * Clone builds a new instance from the current values and rebuilds each map.
 */
using System;
using System.Linq;
using Newtonsoft.Json;
using System.Collections.Generic;
using BelleZa.SdcSchema.lanrefen.generated;
using BelleZa.SdcSchema.lanrefen.prd.v1_0_0;
using BelleZa.SdcSchema.lanrefen.vm.v1_0_0;
using BelleZa.SdcSchema.lanrefen.v1_0_0;

namespace BelleZa.SdcSchema.amexecute.runtime.v1_0_0 {
	[JsonObject]
	public class SdcCalibration : ISdcCalibration, ISdcSerializable, IRefable, ICloneable {
		[JsonIgnore]
		public const string SdcStaticJsonType = "amexecute.runtime:Calibration-1.0.0";
		[JsonIgnore]
		public const string SdcBareTypeName = "Calibration";

		[JsonIgnore]
		public Sdc__Ref Ref { get => (Sdc__Ref)CalibrationRef; }

		/// <summary>
		/// Optional: input without "_id" leaves the Empty reference in place and does not create a
		/// new id.
		/// </summary>
		[JsonProperty("_id", Required = Required.Default)]
		public SdcCalibration__Ref CalibrationRef { get; set; } = SdcCalibration__Ref.Empty;

		[JsonProperty("machineAssembly", Required = Required.Always)]
		public SdcMachineAssembly__Ref MachineAssembly { get; set; } = SdcMachineAssembly__Ref.Empty;

		/// <summary>
		/// Required.Always: deserializing JSON without "assetId" fails, while the Empty default
		/// applies only to instances made in code.
		/// </summary>
		[JsonProperty("assetId", Required = Required.Always)]
		public SdcAssembly__Ref AssetId { get; set; } = SdcAssembly__Ref.Empty;

		[JsonProperty("lastModifiedTimestamp", Required = Required.Always)]
		public SdcDateTime LastModifiedTimestamp { get; set; } = new SdcDateTime();

		[JsonProperty("calibrationResultsSummary", Required = Required.Default)]
		public Dictionary<string,string> CalibrationResultsSummary { get; set; } = new Dictionary<string,string>();

		[JsonProperty("context", Required = Required.Default)]
		public Dictionary<string,string> Context { get; set; } = new Dictionary<string,string>();

		[JsonProperty("type", Required = Required.Always)]
		public string Type { get; set; } = "";

		[JsonProperty("formatting", Required = Required.Default)]
		public Dictionary<string,string> Formatting { get; set; } = new Dictionary<string,string>();

		public virtual object Clone() {
			return new SdcCalibration {
				CalibrationRef = this.CalibrationRef,
				MachineAssembly = this.MachineAssembly,
				Status = this.Status,
				AssetId = this.AssetId,
				LastModifiedTimestamp = this.LastModifiedTimestamp,
				CalibrationResultsSummary = this.CalibrationResultsSummary.ToDictionary(entry => entry.Key, entry => entry.Value),
				Context = this.Context.ToDictionary(entry => entry.Key, entry => entry.Value),
				Type = this.Type,
				Formatting = this.Formatting.ToDictionary(entry => entry.Key, entry => entry.Value),
			};
		}

		/// <summary>
		/// Optional in JSON and has no initializer, so a missing "status" leaves the enum's default
		/// value. Clone still copies it like the other members.
		/// </summary>
		[JsonProperty("status", Required = Required.Default)]
		public SdcEnum_Status__SdcCalibration Status { get; set; }

		[JsonIgnore]
		public string SdcJsonType { get => SdcStaticJsonType; }
	}
}
