using System;
using System.Linq;
using System.Collections.Generic;
using Newtonsoft.Json;
using BelleZa.SdcSchema.lanrefen.generated;

namespace BelleZa.SdcSchema.lanrefen.ws.mr.v1_0_0
{
    /// <summary>
    /// Implementation of SdcPartSamples.
    /// </summary>
    [JsonObject]
    public class SdcPartSamples : ISdcPartSamples
    {
        // Type of this instance
        [JsonIgnore]
        public const string SdcStaticJsonType = "lanrefen.ws.mr:PartSamples-1.0.0";

        /// <summary>
        /// Bare name with no namespace or version part.
        /// </summary>
        [JsonIgnore]
        public const string SdcBareTypeName = "PartSamples";

        /// <summary>
        /// SdcType: ISdcSample
        /// </summary>
        [JsonProperty("samples")]
        public Dictionary<string, ISdcSample> Samples { get; set; } = new Dictionary<string, ISdcSample>();

        /// <summary>
        /// Name of this Sample.
        /// </summary>
        [JsonProperty("name", Required = Required.Always)]
        public string Name { get; set; } = "";

        /// <summary>
        /// Empty constructor suitable for serialization; intentionally not named to avoid overriding default unnamed constructor for the class.
        /// </summary>
        public SdcPartSamples() : base() { }

        /// <summary>
        /// Clone method; returns a (shallow) copy of this instance.
        /// </summary>
        public virtual object Clone()
        {
            // The sample dictionary is new, but the sample objects are shared with the source, so
            // editing a sample through the copy changes the source too.
            var clone = new SdcPartSamples()
            {
                Samples = (from entry in Samples select entry).ToDictionary(entry => entry.Key, entry => entry.Value),
                Name = Name
            };

            // Name is an immutable string, so sharing it needs no copy.
            return clone;
        }

        /// <summary>
        /// Always the constant type string, whatever the instance holds.
        /// </summary>
        [JsonIgnore]
        public string SdcJsonType => SdcStaticJsonType;
    }
}
