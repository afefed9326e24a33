/*
 * Describes a polar tolerance zone for JSON: a required origin vector, an optional axis vector,
 * and a zone shape of either normal or tangential, written by name.
 */
using BelleZa.SdcAppLibrary.Common;
using BelleZa.SdcSchema.lanrefen.generated;
using BelleZa.SdcSchema.lanrefen.metr.characteristic.v1_0_0;
using BelleZa.SdcSchema.lanrefen.mt.v1_0_0;
using Newtonsoft.Json;

/// <summary>
/// 4.15.F.27 Polar tolerance zone
/// </summary>
namespace BelleZa.SdcSchema.lanrefen.metr.characteristic.v1_0_0
{
    [JsonObject]
    public interface ISdcPolarToleranceZone
        : ISdcSerializable
    {
        /// <summary>
        /// An unset value reads Normal, the zero member.
        /// </summary>
        [JsonProperty("zoneShape")]
        public abstract SdcEnum_ZoneShape__SdcPolarToleranceZone ZoneShape { get; set; }

        /// <summary>
        /// Under Required.Always, a null origin fails both reading and writing.
        /// </summary>
        [JsonProperty("origin", Required = Required.Always)]
        public abstract ISdcVector3 Origin { get; set; }
        [JsonProperty("axis", NullValueHandling = NullValueHandling.Ignore)]
        public abstract ISdcVector3? Axis { get; set; }
    }

    [JsonConverter(typeof(Newtonsoft.Json.Converters.StringEnumConverter))]
    public enum SdcEnum_ZoneShape__SdcPolarToleranceZone
    {
        Normal,
        Tangential,
    }
}
