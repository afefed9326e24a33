using Newtonsoft.Json;
using System;
using System.Linq;
using BelleZa.SdcSchema.lanrefen.generated;

namespace BelleZa.SdcSchema.lanrefen.prd.v1_0_0
{
    /// <summary>
    /// Reference[from lanrefen.prd:BusinessEntityReference-1.0.0]
    /// </summary>
    [JsonObject]
    public class SdcBusinessEntityReference : ISdcBusinessEntityReference
    {
        /// <summary>
        /// A static string for the type name, which is used by the serializer.
        /// </summary>
        [JsonIgnore]
        public const string SdcStaticJsonType = "lanrefen.prd:BusinessEntityReference-1.0.0";
        /// <summary>
        /// A static string for the bare type name, which is used by the serializer.
        /// </summary>
        [JsonIgnore]
        public const string SdcBareTypeName = "BusinessEntityReference";

        /// <summary>
        /// reference [1..*] {1..1} [REQUIRED]
        /// </summary>
        [JsonProperty("reference", Required = Required.Always)]
        public SdcBusinessEntityAbstract__Ref Reference { get; set; } = SdcBusinessEntityAbstract__Ref.Empty;
        /// <summary>
        /// name [1..*] {1..1} [REQUIRED]
        /// </summary>
        [JsonProperty("name", Required = Required.Always)]
        public string Name { get; set; } = "";

        /// <summary>
        /// Default constructor.
        /// </summary>
        public SdcBusinessEntityReference()
        {
        }
        /// <summary>
        /// Creates a copy of this BusinessEntityReference.
        /// </summary>
        public virtual object Clone()
        {
            // Reference is a struct with a string property, so assigning it copies the value and
            // the clone shares no mutable state with this instance.
            return new SdcBusinessEntityReference 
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
