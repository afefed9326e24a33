using System;
using System.Linq;
using System.Collections.Generic;
using Newtonsoft.Json;
using BelleZa.SdcSchema.lanrefen.generated;

namespace BelleZa.SdcSchema.lanrefen.ws.mr.v1_1_0
{
    /// <summary>
    /// Implementation of SdcSample.
    /// </summary>
    [JsonObject]
    public class SdcSample : ISdcSample
    {
        // Type of this instance
        [JsonIgnore]
        public const string SdcStaticJsonType = "lanrefen.ws.mr:Sample-1.1.0";

        /// <summary>
        /// The type name without namespace or version; the full JSON type string above carries
        /// both.
        /// </summary>
        [JsonIgnore]
        public const string SdcBareTypeName = "Sample";

        /// <summary>
        /// SdcType: ISdcProperty|SdcBusinessEntity__Ref<SdcProperty__Ref>
        /// </summary>
        [JsonProperty("properties")]
        public Dictionary<string, BelleZa.SdcSchema.lanrefen.prd.v1_0_0.SdcBusinessEntity__Ref> Properties { get; set; } = new Dictionary<string, BelleZa.SdcSchema.lanrefen.prd.v1_0_0.SdcBusinessEntity__Ref>();

        /// <summary>
        /// SdcType: ISdcFile|SdcFile__Ref
        /// </summary>
        [JsonProperty("files")]
        public Dictionary<string, BelleZa.SdcSchema.lanrefen.fs.v1_0_0.SdcFile__Ref> Files { get; set; } = new Dictionary<string, BelleZa.SdcSchema.lanrefen.fs.v1_0_0.SdcFile__Ref>();

        /// <summary>
        /// SdcType: ISdcComment
        /// </summary>
        [JsonProperty("comments")]
        public Dictionary<string, BelleZa.SdcSchema.lanrefen.prd.v1_0_0.ISdcComment> Comments { get; set; } = new Dictionary<string, BelleZa.SdcSchema.lanrefen.prd.v1_0_0.ISdcComment>();

        /// <summary>
        /// Empty constructor suitable for serialization; intentionally not named to avoid overriding default unnamed constructor for the class.
        /// </summary>
        public SdcSample() : base() { }

        /// <summary>
        /// Clone method; returns a (shallow) copy of this instance.
        /// </summary>
        public virtual object Clone()
        {
            // New dictionaries are built, so adding or removing keys on the copy leaves the source
            // untouched, but comment objects are shared between both instances.
            var clone = new SdcSample()
            {
                Properties = (from entry in Properties select entry).ToDictionary(entry => entry.Key, entry => entry.Value),
                Files = (from entry in Files select entry).ToDictionary(entry => entry.Key, entry => entry.Value),
                Comments = (from entry in Comments select entry).ToDictionary(entry => entry.Key, entry => entry.Value)
            };

            // Reference values are structs and are copied with the entries; only the comment
            // entries point to shared objects.
            return clone;
        }

        /// <summary>
        /// Read from the constant, so every instance reports the same type string whatever its
        /// contents.
        /// </summary>
        [JsonIgnore]
        public string SdcJsonType => SdcStaticJsonType;
    }
}
