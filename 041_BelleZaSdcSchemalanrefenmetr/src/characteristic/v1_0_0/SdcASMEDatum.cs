/*
 * Holds one datum as a record mapped to JSON: a numeric id, a name, a description and the ids of
 * the features it refers to. SdcJsonType reports a constant type tag. Clone builds a fresh
 * instance and copies the id list, so later edits to one list do not show in the other.
 */
using Newtonsoft.Json;
using System.Collections.Generic;
using System.Linq;
using BelleZa.SdcSchema.lanrefen;
using BelleZa.SdcSchema.lanrefen.generated;

namespace BelleZa.SdcSchema.lanrefen.metr.characteristic.v1_0_0;

[JsonObject]
public class SdcASMEDatum : ISdcASMEDatum
{
        [JsonIgnore]
                public const string SdcStaticJsonType = "lanrefen.metr.characteristic:ASMEDatum-1.0.0";

    [JsonIgnore]
        public const string SdcBareTypeName = "ASMEDatum";


    /// <summary>
    /// Deserialization fails when "name" is missing or null; the empty-string default only applies
    /// to objects built in code.
    /// </summary>
    [JsonProperty("name", Required = Required.Always)]
    public string Name { get; set; } = "";
    [JsonProperty("description", Required = Required.Always)]
    public string Description { get; set; } = "";
    /// <summary>
    /// A null list is left out when writing JSON. When reading, a missing or null value keeps the
    /// empty list set here.
    /// </summary>
    [JsonProperty("featureIds", NullValueHandling = NullValueHandling.Ignore)]
    public List<ulong> FeatureIds { get; set; } = new List<ulong>();
    public SdcASMEDatum ()
    {
    }

    /// <summary>
    /// ToList gives the copy its own list of feature ids. The strings and the id are immutable
    /// values, so sharing them is harmless.
    /// </summary>
    public virtual object Clone() {
        return new SdcASMEDatum() {
                        Id = (ulong)Id,
            Name = (string)Name,
Description = (string)Description,
FeatureIds = (List<ulong>)FeatureIds.ToList()
        };
        }
        
 [JsonProperty("id", Required = Required.Always)]
 public ulong Id { get; set; }

    [JsonIgnore]
        public string SdcJsonType { get { return SdcStaticJsonType; } }
}
