/*
 * Holds a firmware version record that Newtonsoft.Json reads and writes as a JSON object: the id
 * under "_id", required name and description strings, and two string-to-string maps, capabilities
 * and nominalProperties. Defaults are non-null, and Clone returns a new instance with the same id
 * and fresh copies of both maps.
 */
namespace BelleZa.SdcSchema.lanrefen.vm.v1_0_0
{
    using System.Diagnostics.CodeAnalysis;
    using System.Linq;

    [Newtonsoft.Json.JsonObject]
    [SuppressMessage("ReSharper", "InheritdocConsiderUsage", Justification = "Generated code uses explicit inheritdoc")]
    [SuppressMessage("ReSharper", "RedundantNameQualifier", Justification = "Generated code requires explicit namespace qualification for disambiguation")]
    public class SdcFirmwareVersion
        : BelleZa.SdcSchema.lanrefen.vm.v1_0_0.ISdcFirmwareVersion
        , BelleZa.SdcSchema.lanrefen.generated.ISdcSerializable
        , System.ICloneable
        , BelleZa.SdcSchema.lanrefen.generated.IRefable
    {
        /// <summary>Immutable identifier of the SDC object type</summary>
        [Newtonsoft.Json.JsonIgnore]
        public const string SdcStaticJsonType = "lanrefen.vm:FirmwareVersion-1.0.0";
        /// <summary>Bare type name of the SDC object type</summary>
        [Newtonsoft.Json.JsonIgnore]
        public const string SdcBareTypeName = "FirmwareVersion";
    
        /// <summary>
        /// Instance access to the constant type tag, for callers that only hold an interface;
        /// excluded from serialization.
        /// </summary>
        [Newtonsoft.Json.JsonIgnore]
        public string SdcJsonType => SdcStaticJsonType;
    
        public SdcFirmwareVersion()
        {
        }
    
        /// <inheritdoc cref="object.Clone" />
        public virtual object Clone()
            => new SdcFirmwareVersion
            {
                  FirmwareVersionRef = FirmwareVersionRef
                , Name = Name
                , Description = Description
                , Capabilities = Capabilities.ToDictionary(entry => entry.Key, entry => entry.Value)
                , NominalProperties = NominalProperties.ToDictionary(entry => entry.Key, entry => entry.Value)
             };
    
        /// <summary>
        /// Passes the typed id on as the generic Sdc__Ref; the conversion keeps the full prefixed
        /// string, for example "FIRMWAREVERSION:" followed by the Guid text.
        /// </summary>
        [Newtonsoft.Json.JsonIgnore]
        public BelleZa.SdcSchema.lanrefen.generated.Sdc__Ref Ref => this.FirmwareVersionRef;

        /// <summary>
        /// Clone copies this value, so a clone compares equal to the original by ref, since ref
        /// equality compares only the text after the last colon.
        /// </summary>
        [Newtonsoft.Json.JsonProperty("_id")]
        public BelleZa.SdcSchema.lanrefen.vm.v1_0_0.SdcFirmwareVersion__Ref FirmwareVersionRef { get; set; } = BelleZa.SdcSchema.lanrefen.vm.v1_0_0.SdcFirmwareVersion__Ref.Empty;

        [Newtonsoft.Json.JsonProperty("name", Required = Newtonsoft.Json.Required.Always)]
        public string Name { get; set; } = "";

        /// <summary>
        /// Like name, description must be present and non-null in the JSON, or deserialization
        /// fails.
        /// </summary>
        [Newtonsoft.Json.JsonProperty("description", Required = Newtonsoft.Json.Required.Always)]
        public string Description { get; set; } = "";

        [Newtonsoft.Json.JsonProperty("capabilities")]
        public System.Collections.Generic.Dictionary<string, string> Capabilities { get; set; } = new System.Collections.Generic.Dictionary<string, string>();

        /// <summary>
        /// Clone builds a new dictionary from these pairs; since both keys and values are strings,
        /// edits to one map never reach the other.
        /// </summary>
        [Newtonsoft.Json.JsonProperty("nominalProperties")]
        public System.Collections.Generic.Dictionary<string, string> NominalProperties { get; set; } = new System.Collections.Generic.Dictionary<string, string>();
    }
}
