/*
 * Data type for a named keyword list, mapped by Newtonsoft.Json to the keys keywords and name;
 * Clone copies the list into a new one that holds the same strings.
 */
using System.Collections.Generic;
using System.Linq;
using Newtonsoft.Json;
using Newtonsoft.Json.Linq;
using BelleZa.SdcSchema.lanrefen.generated;
namespace BelleZa.SdcSchema.lanrefen.ws.v1_0_0;

[JsonObject]
public class SdcKeywords : ISdcKeywords
{
    [JsonIgnore]
    public const string SdcStaticJsonType = "lanrefen.ws:Keywords-1.0.0";

    [JsonIgnore]
    public const string SdcBareTypeName = "Keywords";


    /// <summary>
    /// With NullValueHandling.Ignore, a null Keywords list is left out when writing, and a JSON
    /// null is skipped when reading, which keeps the empty default.
    /// </summary>
    [JsonProperty("keywords", NullValueHandling = NullValueHandling.Ignore)]
    public List<string> Keywords { get; set; } = new List<string>();

    [JsonProperty("name")]
    [JsonRequired]
    public string Name { get; set; } = "";

    public SdcKeywords() {}

    public virtual object Clone()
        => new SdcKeywords
        {
            Keywords = Keywords.ToList(),
            Name = Name
          };

    [JsonIgnore]
    public string SdcJsonType => SdcStaticJsonType;
}
