/*
 * Holds a size tolerance as a JSON-mapped characteristic. It has a nominal size with upper and
 * lower limits, a shape symbol, the ids of the toleranced features, and the shared characteristic
 * fields: id, characteristic id, description and key flag. The limits and the nominal size are
 * required when reading, while the shape symbol and the feature ids may be absent. Clone copies
 * every value and gives the copy its own feature-id list.
 */
using Newtonsoft.Json;
using System.Collections.Generic;
using System.Linq;
using BelleZa.SdcSchema.lanrefen;
using BelleZa.SdcSchema.lanrefen.generated;

namespace BelleZa.SdcSchema.lanrefen.metr.characteristic.v1_0_0;

[JsonObject]
public class SdcASMESizeTolerance : ISdcASMESizeTolerance
{
        [JsonIgnore]
                public const string SdcStaticJsonType = "lanrefen.metr.characteristic:ASMESizeTolerance-1.0.0";

    [JsonIgnore]
        public const string SdcBareTypeName = "ASMESizeTolerance";


    /// <summary>
    /// All three numbers are required on read. Nothing here checks that the lower limit lies at or
    /// below the upper limit.
    /// </summary>
    [JsonProperty("nominalSize", Required = Required.Always)]
    public double NominalSize { get; set; }
    [JsonProperty("upperLimit", Required = Required.Always)]
    public double UpperLimit { get; set; }
    [JsonProperty("lowerLimit", Required = Required.Always)]
    public double LowerLimit { get; set; }
    /// <summary>
    /// When "shapeSymbol" is absent on read, the property keeps the enum's default value.
    /// </summary>
    [JsonProperty("shapeSymbol")]
    public SdcEnum_ShapeSymbol__SdcASMESizeTolerance ShapeSymbol { get; set; }
    /// <summary>
    /// A null list is skipped on write. A missing or null list on read keeps the empty default.
    /// </summary>
    [JsonProperty("tolerancedFeatureIds", NullValueHandling = NullValueHandling.Ignore)]
    public List<ulong> TolerancedFeatureIds { get; set; } = new List<ulong>();
    [JsonProperty("characteristicId", Required = Required.Always)]
    public string CharacteristicId { get; set; } = "";
    [JsonProperty("description", Required = Required.Always)]
    public string Description { get; set; } = "";
    public SdcASMESizeTolerance ()
    {
    }

    /// <summary>
    /// Only the feature-id list needs a real copy. Everything else is a value type or an immutable
    /// string.
    /// </summary>
    public virtual object Clone() {
        return new SdcASMESizeTolerance() {
                        NominalSize = (double)NominalSize,
UpperLimit = (double)UpperLimit,
LowerLimit = (double)LowerLimit,
ShapeSymbol = (SdcEnum_ShapeSymbol__SdcASMESizeTolerance)ShapeSymbol,
TolerancedFeatureIds = (List<ulong>)TolerancedFeatureIds.ToList(),
Id = (ulong)Id,
CharacteristicId = (string)CharacteristicId,
Description = (string)Description,
IsKeyCharacteristic = (bool)IsKeyCharacteristic
        };
        }
        
 /// <summary>
 /// Deserialization throws when "id" or "isKeyCharacteristic" is missing, because both use
 /// Required.Always.
 /// </summary>
 [JsonProperty("id", Required = Required.Always)]
 public ulong Id { get; set; }
     [JsonProperty("isKeyCharacteristic", Required = Required.Always)]
    public bool IsKeyCharacteristic { get; set; }

    [JsonIgnore]
        public string SdcJsonType { get { return SdcStaticJsonType; } }
}
