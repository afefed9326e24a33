/*
 * Holds a name and a list of file descriptor references as a JSON object, mapping them to the
 * "name" and "files" keys through Newtonsoft attributes and tagging every instance with one fixed
 * type string. Clone builds a second instance whose Files list can be edited without changing the
 * source's list.
 */
using System.Collections.Generic;
using System.Linq;

using BelleZa.SdcSchema.lanrefen.fs.v1_0_0;
using BelleZa.SdcSchema.lanrefen.generated;
using BelleZa.SdcSchema.lanrefen.logging.v1_0_0;
using BelleZa.SdcSchema.lanrefen.math.v2_0_0;
using BelleZa.SdcSchema.lanrefen.parm.v1_0_0;
using BelleZa.SdcSchema.lanrefen.parm.v1_1_0;
using BelleZa.SdcSchema.lanrefen.parm.v2_0_0;
using BelleZa.SdcSchema.lanrefen.param.v1_0_0;
using BelleZa.SdcSchema.lanrefen.prd.v1_0_0;
using BelleZa.SdcSchema.lanrefen.rt.v1_0_0;
using BelleZa.SdcSchema.lanrefen.units.v2_0_0;
using BelleZa.SdcSchema.lanrefen.version.v1_0_0;
using BelleZa.SdcSchema.tom.time.v2_0_0;
using Newtonsoft.Json;

namespace BelleZa.SdcSchema.lanrefen.parm.v1_0_0
{
    [JsonObject]
    public class SdcAdamsApplicator : ISdcAdamsApplicator
    {
        /// <summary>
        /// Returned per instance by SdcJsonType below, so every instance reports this same string.
        /// </summary>
        [JsonIgnore]
        public const string SdcStaticJsonType = "lanrefen.parm:AdamsApplicator-1.0.0";
        [JsonIgnore]
        public const string SdcBareTypeName = "AdamsApplicator";

        // members
        // --------------------------------------------------------------------
        [JsonProperty("name")]
        [JsonRequired]
        public string Name { get; set; } = "";

        /// <summary>
        /// When Files is null, the "files" key is left out on write rather than written as null.
        /// </summary>
        [JsonProperty("files", NullValueHandling = NullValueHandling.Ignore)]
        public List<SdcDescriptor__Ref>? Files { get; set; } = new List<SdcDescriptor__Ref>();

        [JsonIgnore]
        public string SdcJsonType => SdcStaticJsonType;



        public SdcAdamsApplicator()
        {
        }

        public virtual object Clone()
        {
            // Files must be non-null here, because ToList is called on it; the new list holds the
            // same elements as the old one.
            return new SdcAdamsApplicator()
            {
                Name = Name,
                Files = Files.ToList(),
            };
        }
    }
}
