using Newtonsoft.Json;
using System;
using System.Linq;
using BelleZa.SdcSchema.lanrefen.generated;

namespace BelleZa.SdcSchema.lanrefen.prd.v1_0_0
{
    /// <summary>
    /// Reference[from lanrefen.prd:ComponentReference-1.0.0]
    /// </summary>
    [JsonObject]
    public class SdcComponentReference : ISdcComponentReference
    {
        /// <summary>
        /// A static string for the type name, which is used by the serializer.
        /// </summary>
        [JsonIgnore]
        public const string SdcStaticJsonType = "lanrefen.prd:ComponentReference-1.0.0";
        /// <summary>
        /// A static string for the bare type name, which is used by the serializer.
        /// </summary>
        [JsonIgnore]
        public const string SdcBareTypeName = "ComponentReference";

        /// <summary>
        /// reference [1..*] {1..1} [REQUIRED]
        /// </summary>
        [JsonProperty("reference", Required = Required.Always)]
        public SdcComponent__Ref Reference { get; set; } = SdcComponent__Ref.Empty;
        /// <summary>
        /// name [1..*] {1..1} [REQUIRED]
        /// </summary>
        [JsonProperty("name", Required = Required.Always)]
        public string Name { get; set; } = "";

        /// <summary>
        /// Default constructor.
        /// </summary>
        public SdcComponentReference()
        {
        }
        /// <summary>
        /// Creates a copy of this ComponentReference.
        /// </summary>
        public virtual object Clone()
        {
            // SdcComponent__Ref is a value type with a string property, so copying Reference and
            // Name leaves the clone with no mutable state shared with this instance.
            return new SdcComponentReference 
            {
                Reference = this.Reference,
                Name = this.Name
            };
        }
        /// <summary>
        /// Type tag
        /// </summary>
        [JsonIgnore]
        public string SdcJsonType { get { return SdcStaticJsonType; } }
    }
}
