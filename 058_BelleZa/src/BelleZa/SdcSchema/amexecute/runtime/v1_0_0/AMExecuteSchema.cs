using System;
using System.Collections.Generic;
using BelleZa.SdcSchema.lanrefen;
using BelleZa.SdcSchema.lanrefen.generated;
using BelleZa.SdcSchema.lanrefen.vm.v1_0_0;
using BelleZa.SdcSchema.lanrefen.v1_0_0;
using BelleZa.SdcSchema.lanrefen.mt.v1_0_0;
using BelleZa.SdcSchema.lanrefen.prd.v1_0_0;
using Newtonsoft.Json;


namespace BelleZa.SdcSchema.amexecute.runtime.v1_0_0
{
    /// <summary>
    /// Serialization contract for an alignment; members marked JsonRequired must be present in the
    /// JSON, otherwise deserialization fails.
    /// </summary>
    [JsonObject]
    public interface ISdcAlignment : ISdcSerializable, IRefable, ICloneable
    {
        [JsonProperty("_id")]
        /// <summary>
		/// SdcAlignment Ref
        /// </summary>
		SdcAlignment__Ref AlignmentRef { get; set; }

        [JsonProperty("machineAssembly"), JsonRequired]
        /// <summary>
		/// Owning SdcMachineAssembly Ref
        /// </summary>
		SdcMachineAssembly__Ref MachineAssembly { get; set; }

        [JsonProperty("name"), JsonRequired]
		string Name { get; set; }

        [JsonProperty("lastModifiedTimestamp"), JsonRequired]
        /// <summary>
		/// Time that that the alignment was last updated.
        /// </summary>
		SdcDateTime LastModifiedTimestamp { get; set; }

        /// <summary>
        /// Optional in the JSON, so implementations may receive null when the key is absent.
        /// </summary>
        [JsonProperty("properties")]
        /// <summary>
		/// Alignment properties.
        /// </summary>
		Dictionary<string, string> Properties { get; set; }

        /// <summary>
        /// Required, so an alignment without a transform cannot be deserialized.
        /// </summary>
        [JsonProperty("transform"), JsonRequired]
        /// <summary>
		/// Reference transform. Transform T moves the source coordinate space of
		/// the alignment to the target coordinate space of the alignment (Align
		/// and ConstrainedAlign) as well as the source coordinate space of the
		/// machineAssembly into the target coordinate space of the machineAssembly
		/// as certified by this calibration.
        /// </summary>
		SdcMatrix4 Transform { get; set; }
    }


	/// <summary>
	/// Should contain everything required for calibration lookup by id and context
	/// 
	/// Each Instance of machine type/ model should have one
	/// </summary>
    [
		JsonObject
    ]
    public interface ISdcCalibration : ISdcSerializable, IRefable, ICloneable
    {
        [
			JsonProperty("_id")
        ]
        /// <summary>
        /// SdcCalibration Ref
        /// </summary>
        SdcCalibration__Ref CalibrationRef { get; set; }

        [
			JsonProperty("machineAssembly"),
			JsonRequired
        ]
        /// <summary>
		/// Owning machineAssembly Ref
        /// </summary>
        SdcMachineAssembly__Ref MachineAssembly { get; set; }

        /// <summary>
        /// Optional in the JSON; when absent the enum keeps its default value.
        /// </summary>
        [
			JsonProperty("status")
        ]
        /// <summary>
		/// Value of sdc.SdcEnumStatus
        /// </summary>
        SdcEnum_Status__SdcCalibration Status { get; set; }

        /// <summary>
        /// Required; names the asset this calibration belongs to, alongside the owning machine
        /// assembly.
        /// </summary>
        [
			JsonProperty("assetId"),
			JsonRequired
        ]
        /// <summary>
		/// Asset Id
        /// </summary>
        SdcAssembly__Ref AssetId { get; set; }

        [
			JsonProperty("lastModifiedTimestamp"),
			JsonRequired
        ]
        /// <summary>
		/// Time that that the calibration was last modified.
        /// </summary>
        SdcDateTime LastModifiedTimestamp { get; set; }

        /// <summary>
        /// Calibration context results
        /// </summary>
        [JsonProperty("calibrationResultsSummary")]
        Dictionary<string, string> CalibrationResultsSummary { get; set; }

        /// <summary>
        /// Optional key/value pairs; may be null after deserialization when absent.
        /// </summary>
        [JsonProperty("context")]
        Dictionary<string, string> Context { get; set; }

        [
			JsonProperty("type"),
			JsonRequired
        ]
        /// <summary>
		/// Type of calibration (SdcEnumCalibrationType)
        /// </summary>
        string Type { get; set; }

        /// <summary>
        /// Optional; may be null after deserialization when absent.
        /// </summary>
        [JsonProperty("formatting")]
        Dictionary<string, string> Formatting { get; set; }
    }


    /// <summary>
    /// One stored setting per key under a machine assembly; both key and value must be present in
    /// the JSON.
    /// </summary>
    [JsonObject]
    public interface ISdcConfigurationValue : ISdcSerializable, IRefable, ICloneable
    {
        [JsonProperty("_id")]
        /// <summary>
		/// SdcConfigurationValue Ref
        /// </summary>
		SdcConfigurationValue__Ref ConfigurationValueRef { get; set; }

        [JsonProperty("machineAssembly"), JsonRequired]
        /// <summary>
		/// Owning SdcMachineAssembly Ref
        /// </summary>
		SdcMachineAssembly__Ref MachineAssembly { get; set; }

        [JsonProperty("key"), JsonRequired]
        /// <summary>
        /// Key associated with the stored value
        /// </summary>
		string Key { get; set; }

        [JsonProperty("value"), JsonRequired]
        /// <summary>
		/// The value to be stored
        /// </summary>
		string Value { get; set; }
    }

    /// <summary>
    /// Log entry of traffic to or from a named hardware transport.
    /// </summary>
    [JsonObject]
    public interface ISdcHardwareCommunicationRecord : ISdcSerializable, IRefable, ICloneable
    {
        [JsonProperty("_id")]
        /// <summary>
		/// SdcHardwareCommunicationRecord Ref
        /// </summary>
		SdcHardwareCommunicationRecord__Ref HardwareCommunicationRecordRef { get; set; }

        [JsonProperty("machineAssembly"), JsonRequired]
        /// <summary>
		/// Owning SdcMachineAssembly Ref
        /// </summary>
		SdcMachineAssembly__Ref MachineAssembly { get; set; }

        [JsonProperty("transport"), JsonRequired]
        /// <summary>
		/// Name of target generic hardware in configuration
        /// </summary>
		string Transport { get; set; }

        /// <summary>
        /// Optional; when absent the enum keeps its default value, which the Data rule below
        /// depends on.
        /// </summary>
        [JsonProperty("direction")]
        /// <summary>
		/// Direction communication occurred: "_enum_Direction_"
        /// </summary>
		SdcEnum_Direction__SdcHardwareCommunicationRecord Direction { get; set; }

        [JsonProperty("lastModifiedTimestamp"), JsonRequired]
        /// <summary>
		/// Time that that the SdcHardwareCommunicationRecord was last updated.
        /// </summary>
		SdcDateTime LastModifiedTimestamp { get; set; }

        /// <summary>
        /// Required even for received traffic, where it is recorded but not sent.
        /// </summary>
        [JsonProperty("data"), JsonRequired]
        /// <summary>
		/// Data to be sent to generic hardware. If direction is "from____", data
		/// will not be sent.
        /// </summary>
		string Data { get; set; }
    }
}
