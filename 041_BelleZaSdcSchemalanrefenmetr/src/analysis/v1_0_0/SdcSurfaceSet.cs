/*
 * Holds a surface set for JSON, an unsigned 64-bit id and a list of CAD path strings, and Clone
 * copies both into a fully separate object.
 */
using System.Collections.Generic;
using System.Linq;
using Newtonsoft.Json;
using BelleZa.SdcSchema.lanrefen.generated;
using BelleZa.SdcSchema.lanrefen.metr.analysis.v1_0_0;

namespace BelleZa.SdcSchema.lanrefen.metr.analysis.v1_0_0
{
    [JsonObject]
    public class SdcSurfaceSet :
        ISdcSurfaceSet
    {

        [JsonIgnore]
        public const string SdcStaticJsonType = "lanrefen.metr.analysis:SurfaceSet-1.0.0";
        [JsonIgnore]
        public const string SdcBareTypeName = "SurfaceSet";

        /// <summary>
        /// JsonRequired throws on deserialization when the id is missing; 0 is only the in-code
        /// default.
        /// </summary>
        [JsonProperty("id")]
        [JsonRequired]
        public ulong Id { get; set; }

        /// <summary>
        /// A JSON null keeps the empty list in place.
        /// </summary>
        [JsonProperty("cadPaths", NullValueHandling = NullValueHandling.Ignore)]
        public List<string> CadPaths { get; set; } = new();

        [JsonIgnore]
        public string SdcJsonType => SdcStaticJsonType;

        public SdcSurfaceSet()
        {
        }

        public virtual object Clone()
        {
            return new SdcSurfaceSet
            {
                Id = Id,
                CadPaths = CadPaths.ToList()
            };
        }
    }
}
