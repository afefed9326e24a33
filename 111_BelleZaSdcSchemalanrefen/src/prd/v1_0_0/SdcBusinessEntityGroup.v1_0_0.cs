using Newtonsoft.Json;
using System;
using System.Collections.Generic;
using System.Linq;
using System.Text.RegularExpressions;
using BelleZa.SdcSchema.lanrefen.generated;

namespace BelleZa.SdcSchema.lanrefen.prd.v1_0_0
{
    /// <summary>
    /// Entity[from lanrefen.prd:BusinessEntityGroup-1.0.0]
    /// </summary>
    [JsonObject]
    public class SdcBusinessEntityGroup : ISdcBusinessEntityGroup
    {
        /// <summary>
        /// A static string for the type name, which is used by the serializer.
        /// </summary>
        [JsonIgnore]
        public const string SdcStaticJsonType = "lanrefen.prd:BusinessEntityGroup-1.0.0";
        /// <summary>
        /// A static string for the bare type name, which is used by the serializer.
        /// </summary>
        [JsonIgnore]
        public const string SdcBareTypeName = "BusinessEntityGroup";

        /// <summary>
        /// group [0..*] [Dictionary]
        /// </summary>
        [JsonProperty("group")]
        public Dictionary<string, ISdcBusinessEntityAbstract> Group { get; set; } = new Dictionary<string, ISdcBusinessEntityAbstract>();
        /// <summary>
        /// name [1..*] {1..1} [REQUIRED]
        /// </summary>
        [JsonProperty("name", Required = Required.Always)]
        public string Name { get; set; } = "";

        /// <summary>
        /// Default constructor.
        /// </summary>
        public SdcBusinessEntityGroup()
        {
        }
        /// <summary>
        /// Creates a copy of this BusinessEntityGroup; the dictionary is copied, its entries are shared.
        /// </summary>
        public virtual object Clone()
        {
            // The new dictionary holds the same value objects, so changing an entry object through
            // the clone also changes it in this instance. Adding or removing keys on the clone
            // does not affect this one. ToDictionary uses the default string comparer, so any
            // custom key comparer on Group is not carried over.
            return new SdcBusinessEntityGroup 
            {
                Group = this.Group.ToDictionary(entry => entry.Key, entry => entry.Value),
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
