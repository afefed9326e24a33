/*
 * Defines a firmware record that Newtonsoft.Json maps to and from a JSON object: the identity
 * under "_id", required name, manufacturer and description, a list of compatible firmware
 * versions, and two string-to-string maps. Every property starts with a non-null default, so a new
 * instance is usable before any field is set. Clone returns a new instance with the same id and
 * manufacturer, a new list and new dictionaries, so edits to one object's collections never show
 * in the other. Other code reads the identity either typed, through FirmwareRef, or as the generic
 * Sdc__Ref, through Ref.
 */
namespace BelleZa.SdcSchema.lanrefen.vm.v1_0_0
{
    using System.Diagnostics.CodeAnalysis;
    using System.Linq;

    [Newtonsoft.Json.JsonObject]
    [SuppressMessage("ReSharper", "InheritdocConsiderUsage", Justification = "Generated code uses explicit inheritdoc")]
    [SuppressMessage("ReSharper", "RedundantNameQualifier", Justification = "Generated code requires explicit namespace qualification for disambiguation")]
    public class SdcFirmware
        : BelleZa.SdcSchema.lanrefen.vm.v1_0_0.ISdcFirmware
        , BelleZa.SdcSchema.lanrefen.generated.ISdcSerializable
        , System.ICloneable
        , BelleZa.SdcSchema.lanrefen.generated.IRefable
    {
        /// <summary>Immutable identifier of the SDC object type</summary>
        [Newtonsoft.Json.JsonIgnore]
        public const string SdcStaticJsonType = "lanrefen.vm:Firmware-1.0.0";
        /// <summary>Bare type name of the SDC object type</summary>
        [Newtonsoft.Json.JsonIgnore]
        public const string SdcBareTypeName = "Firmware";
    
        /// <summary>
        /// Gives instance access to the constant type tag for code that holds the object through an
        /// interface; it is kept out of the JSON body.
        /// </summary>
        [Newtonsoft.Json.JsonIgnore]
        public string SdcJsonType => SdcStaticJsonType;
    
        public SdcFirmware()
        {
        }
    
        /// <inheritdoc cref="object.Clone" />
        public virtual object Clone()
            => new SdcFirmware
            {
                  FirmwareRef = FirmwareRef
                , Name = Name
                , Manufacturer = Manufacturer
                , Description = Description
                , CompatibleFirmwareVersions = CompatibleFirmwareVersions.ToList()
                , Capabilities = Capabilities.ToDictionary(entry => entry.Key, entry => entry.Value)
                , NominalProperties = NominalProperties.ToDictionary(entry => entry.Key, entry => entry.Value)
             };
    
        /// <summary>
        /// Converts the typed id into the generic Sdc__Ref by copying its AsString, for example
        /// "FIRMWARE:" followed by the Guid text, so the prefix is kept in the generic form.
        /// </summary>
        [Newtonsoft.Json.JsonIgnore]
        public BelleZa.SdcSchema.lanrefen.generated.Sdc__Ref Ref => this.FirmwareRef;

        /// <summary>
        /// Starts as the shared Empty ref, so every instance created without an id has an equal ref
        /// until one is assigned.
        /// </summary>
        [Newtonsoft.Json.JsonProperty("_id")]
        public BelleZa.SdcSchema.lanrefen.vm.v1_0_0.SdcFirmware__Ref FirmwareRef { get; set; } = BelleZa.SdcSchema.lanrefen.vm.v1_0_0.SdcFirmware__Ref.Empty;

        /// <summary>
        /// Required.Always makes deserialization fail when "name" is missing or null; the
        /// empty-string default keeps the value non-null until it is set.
        /// </summary>
        [Newtonsoft.Json.JsonProperty("name", Required = Newtonsoft.Json.Required.Always)]
        public string Name { get; set; } = "";

        [Newtonsoft.Json.JsonProperty("manufacturer", Required = Newtonsoft.Json.Required.Always)]
        public BelleZa.SdcSchema.lanrefen.prd.v1_0_0.SdcOrganization__Ref Manufacturer { get; set; } = BelleZa.SdcSchema.lanrefen.prd.v1_0_0.SdcOrganization__Ref.Empty;

        [Newtonsoft.Json.JsonProperty("description", Required = Newtonsoft.Json.Required.Always)]
        public string Description { get; set; } = "";

        /// <summary>
        /// NullValueHandling.Ignore omits the key when the list is null and skips a JSON null on
        /// read, which keeps the empty default; Clone calls ToList on it, so it must be non-null
        /// when cloned.
        /// </summary>
        [Newtonsoft.Json.JsonProperty("compatibleFirmwareVersions", NullValueHandling = Newtonsoft.Json.NullValueHandling.Ignore)]
        public System.Collections.Generic.List<BelleZa.SdcSchema.lanrefen.vm.v1_0_0.SdcFirmwareVersion__Ref> CompatibleFirmwareVersions { get; set; } = new System.Collections.Generic.List<BelleZa.SdcSchema.lanrefen.vm.v1_0_0.SdcFirmwareVersion__Ref>();

        /// <summary>
        /// Clone copies the pairs into a new dictionary, and because keys and values are strings,
        /// the copy shares nothing mutable with the original.
        /// </summary>
        [Newtonsoft.Json.JsonProperty("capabilities")]
        public System.Collections.Generic.Dictionary<string, string> Capabilities { get; set; } = new System.Collections.Generic.Dictionary<string, string>();

        [Newtonsoft.Json.JsonProperty("nominalProperties")]
        public System.Collections.Generic.Dictionary<string, string> NominalProperties { get; set; } = new System.Collections.Generic.Dictionary<string, string>();
    }
}
