/*
 * Wraps the choice of geometric tolerance symbol in a JSON object whose one property holds the
 * symbol's name, such as "Flatness".
 */
using BelleZa.SdcAppLibrary.Common;
using BelleZa.SdcSchema.lanrefen.generated;
using Newtonsoft.Json;

namespace BelleZa.SdcSchema.lanrefen.metr.characteristic.v1_0_0
{
    [JsonObject]
    public interface ISdcToleranceSymbol
        : ISdcSerializable
    {
        [JsonProperty("toleranceSymbol")]
        public abstract SdcEnum_ToleranceSymbol__SdcToleranceSymbol ToleranceSymbol { get; set; }
    }

    [JsonConverter(typeof(Newtonsoft.Json.Converters.StringEnumConverter))]
    public enum SdcEnum_ToleranceSymbol__SdcToleranceSymbol
    {
        /// <summary>
        /// Position is member zero, so an unset symbol reads Position; reordering the members
        /// changes that default but not the names in the JSON.
        /// </summary>
        Position,
        Concentricity,
        Symmetry,
        ProfileOfLine,
        ProfileOfSurface,
        Angularity,
        Perpendicularity,
        Parallelism,
        CircularRunout,
        TotalRunout,
        Straightness,
        Flatness,
        Circularity,
        Cylindricity,
    }
}
