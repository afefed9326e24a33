/*
 * Records an ISO size tolerance characteristic: a nominal size, upper and lower limits, a shape
 * symbol and a tolerance code. It also holds modifier lists for each limit, the ids of the
 * toleranced features, and the characteristic's id, description and key flag. Newtonsoft reads and
 * writes it as a JSON object and rejects input that lacks a Required.Always member. Clone yields a
 * copy with its own lists.
 */
using System.Collections.Generic;
using System.Linq;
using Newtonsoft.Json;

namespace BelleZa.SdcSchema.lanrefen.metr.characteristic.v1_0_0 {

[JsonObject]
public class SdcISOSizeTolerance : ISdcISOSizeTolerance
{
    [JsonIgnore]
    public const string SdcStaticJsonType = "lanrefen.metr.characteristic:ISOSizeTolerance-1.0.0";
    [JsonIgnore]
    public const string SdcBareTypeName = "ISOSizeTolerance";

    public SdcISOSizeTolerance() {
    }

    /// <summary>
    /// The three lists are copied with ToList, so adding to the copy's list leaves the original
    /// alone. The ISdcISOSizeModifier items inside those lists are the same objects in both. ToList
    /// needs each list to be non-null.
    /// </summary>
    public virtual object Clone()
    {
        return new SdcISOSizeTolerance {
            NominalSize = this.NominalSize,
            UpperLimit = this.UpperLimit,
            LowerLimit = this.LowerLimit,
            ShapeSymbol = this.ShapeSymbol,
            ToleranceCode = this.ToleranceCode,
            UpperLimitModifiers = this.UpperLimitModifiers.ToList(),
            LowerLimitModifiers = this.LowerLimitModifiers.ToList(),
            TolerancedFeatureIds = this.TolerancedFeatureIds.ToList(),
            Id = this.Id,
            CharacteristicId = this.CharacteristicId,
            Description = this.Description,
            IsKeyCharacteristic = this.IsKeyCharacteristic
        };
    }


    [JsonProperty("nominalSize", Required = Required.Always)]
    public double NominalSize { get; set; }


    [JsonProperty("upperLimit", Required = Required.Always)]
    public double UpperLimit { get; set; }


    [JsonProperty("lowerLimit", Required = Required.Always)]
    public double LowerLimit { get; set; }


    [JsonProperty("shapeSymbol", Required = Required.Default)]
    public SdcEnum_ShapeSymbol__SdcISOSizeTolerance ShapeSymbol { get; set; }


    /// <summary>
    /// Starts as an empty string, so the property is non-null before deserialization. The JSON must
    /// still supply it.
    /// </summary>
    [JsonProperty("toleranceCode", Required = Required.Always)]
    public string ToleranceCode { get; set; } = "";


    /// <summary>
    /// On a JSON null the setter is skipped and the empty list from the initializer stays, so
    /// Clone's ToList call still finds a list after a read.
    /// </summary>
    [JsonProperty("upperLimitModifiers", NullValueHandling = NullValueHandling.Ignore)]
    public List<ISdcISOSizeModifier> UpperLimitModifiers { get; set; } = new List<ISdcISOSizeModifier>();


    [JsonProperty("lowerLimitModifiers", NullValueHandling = NullValueHandling.Ignore)]
    public List<ISdcISOSizeModifier> LowerLimitModifiers { get; set; } = new List<ISdcISOSizeModifier>();


    [JsonProperty("tolerancedFeatureIds", NullValueHandling = NullValueHandling.Ignore)]
    public List<ulong> TolerancedFeatureIds { get; set; } = new List<ulong>();


    [JsonProperty("id", Required = Required.Always)]
    public ulong Id { get; set; }


    [JsonProperty("characteristicId", Required = Required.Always)]
    public string CharacteristicId { get; set; } = "";


    [JsonProperty("description", Required = Required.Always)]
    public string Description { get; set; } = "";


    [JsonProperty("isKeyCharacteristic", Required = Required.Always)]
    public bool IsKeyCharacteristic { get; set; }

    [JsonIgnore]
    public string SdcJsonType => SdcStaticJsonType;

}

}
