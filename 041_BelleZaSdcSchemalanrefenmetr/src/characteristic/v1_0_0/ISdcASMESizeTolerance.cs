/*
 * Declares an ASME size tolerance as a required nominal size and required upper and lower limits,
 * with a shape symbol enum that is always written since it is neither nullable nor skipped.
 */
using Newtonsoft.Json;

using BelleZa.SdcSchema.lanrefen.generated;


namespace BelleZa.SdcSchema.lanrefen.metr.characteristic.v1_0_0
{
    [JsonObject]
    public interface ISdcASMESizeTolerance : ISdcBaseTolerance
    {
        [JsonProperty("nominalSize")]
        [JsonRequired]
        double NominalSize { get; set; }

        [JsonProperty("upperLimit")]
        [JsonRequired]
        double UpperLimit { get; set; }

        [JsonProperty("lowerLimit")]
        [JsonRequired]
        double LowerLimit { get; set; }

        [JsonProperty("shapeSymbol")]
        SdcEnum_ShapeSymbol__SdcASMESizeTolerance ShapeSymbol { get; set; }
    }
}
