/*
 * Models a feature control frame as a characteristic that serializes to JSON. It combines a
 * tolerance symbol, one tolerance/datum section pair, an optional supplemental plane vector, an
 * optional simultaneous-requirement flag and the ids of the toleranced features. The id, the
 * characteristic id, the description and the key-characteristic flag must all be present when
 * reading. Clone makes a deep copy of the nested symbol, pair and vector through their own Clone
 * methods, and copies the id list.
 */
using Newtonsoft.Json;
using System.Collections.Generic;
using System.Linq;
using BelleZa.SdcSchema.lanrefen;
using BelleZa.SdcSchema.lanrefen.generated;

namespace BelleZa.SdcSchema.lanrefen.metr.characteristic.v1_0_0;

[JsonObject]
public class SdcASMEFeatureControlFrame : ISdcASMEFeatureControlFrame
{
        [JsonIgnore]
                public const string SdcStaticJsonType = "lanrefen.metr.characteristic:ASMEFeatureControlFrame-1.0.0";

    [JsonIgnore]
        public const string SdcBareTypeName = "ASMEFeatureControlFrame";


    /// <summary>
    /// Reading fails when "symbol" is absent or null. The object is created on construction, so
    /// Clone can call Symbol.Clone without a null check unless code sets it to null.
    /// </summary>
    [JsonProperty("symbol", Required = Required.Always)]
    public ISdcToleranceSymbol Symbol { get; set; } = new SdcToleranceSymbol();
    /// <summary>
    /// The vector is optional. It is left out of the JSON when null, and Clone keeps it null
    /// through the ?. operator.
    /// </summary>
    [JsonProperty("supplementalPlaneVector", NullValueHandling = NullValueHandling.Ignore)]
    public BelleZa.SdcSchema.lanrefen.mt.v1_0_0.ISdcVector3? SupplementalPlaneVector { get; set; }
    [JsonProperty("toleranceDatumPair", Required = Required.Always)]
    public ISdcASMEToleranceDatumSectionPair ToleranceDatumPair { get; set; } = new SdcASMEToleranceDatumSectionPair();
    [JsonProperty("separateSimultaneousRequirement", NullValueHandling = NullValueHandling.Ignore)]
    public bool? SeparateSimultaneousRequirement { get; set; }
    [JsonProperty("tolerancedFeatureIds", NullValueHandling = NullValueHandling.Ignore)]
    public List<ulong> TolerancedFeatureIds { get; set; } = new List<ulong>();
    [JsonProperty("characteristicId", Required = Required.Always)]
    public string CharacteristicId { get; set; } = "";
    [JsonProperty("description", Required = Required.Always)]
    public string Description { get; set; } = "";
    public SdcASMEFeatureControlFrame ()
    {
    }

    /// <summary>
    /// The nested objects are rebuilt through their Clone methods and the id list is copied. The
    /// enum, numeric and string values are copied by assignment.
    /// </summary>
    public virtual object Clone() {
        return new SdcASMEFeatureControlFrame() {
                        Symbol = (ISdcToleranceSymbol)Symbol.Clone(),
SupplementalPlaneVector = (BelleZa.SdcSchema.lanrefen.mt.v1_0_0.ISdcVector3?)SupplementalPlaneVector?.Clone(),
ToleranceDatumPair = (ISdcASMEToleranceDatumSectionPair)ToleranceDatumPair.Clone(),
SeparateSimultaneousRequirement = (bool?)SeparateSimultaneousRequirement,
TolerancedFeatureIds = (List<ulong>)TolerancedFeatureIds.ToList(),
Id = (ulong)Id,
CharacteristicId = (string)CharacteristicId,
Description = (string)Description,
IsKeyCharacteristic = (bool)IsKeyCharacteristic
        };
        }
        
 /// <summary>
 /// The numeric id and the key-characteristic flag both use Required.Always, so deserialization
 /// fails when either is missing.
 /// </summary>
 [JsonProperty("id", Required = Required.Always)]
 public ulong Id { get; set; }
     [JsonProperty("isKeyCharacteristic", Required = Required.Always)]
    public bool IsKeyCharacteristic { get; set; }

    [JsonIgnore]
        public string SdcJsonType { get { return SdcStaticJsonType; } }
}
