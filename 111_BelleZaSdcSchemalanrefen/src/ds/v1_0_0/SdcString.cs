/*
 * Two named data values for JSON: SdcString holds one string, and SdcStrings holds a list of
 * strings plus a list of integers called shape. Both require name when read, and SdcStrings leaves
 * out value and shape when they are null. Each Clone returns a new object of the same type.
 */
using Newtonsoft.Json;

namespace BelleZa.SdcSchema.lanrefen.ds.v1_0_0
{
  [JsonObject]
  public class SdcString:
    ISdcString
  {
    [JsonIgnore] public const string SdcStaticJsonType = "lanrefen.ds:String-1.0.0";
    [JsonIgnore] public const string SdcBareTypeName = "String";
    [JsonProperty("value", Required = Required.Always)] public string Value { get; set; } = "";
    [JsonProperty("name", Required = Required.Always)] public string Name { get; set; } = "";

    public SdcString()
    {
    }

    public virtual object Clone()
    {
      return new SdcString()
        {
          Value = Value, 
          Name = Name
        };
    }

    [JsonIgnore] public string SdcJsonType => SdcStaticJsonType;
  }

  [JsonObject]
  public class SdcStrings:
    ISdcStrings
  {
    [JsonIgnore] public const string SdcStaticJsonType = "lanrefen.ds:Strings-1.0.0";
    [JsonIgnore] public const string SdcBareTypeName = "Strings";
    /// <summary>
    /// Shape is kept separate from Value, and nothing here ties their sizes together. Clone gives
    /// each list a new copy via ToList, and because strings are immutable the cloned lists are
    /// independent of the source.
    /// </summary>
    [JsonProperty("value", NullValueHandling = NullValueHandling.Ignore)] public List<string> Value { get; set; } = [];
    [JsonProperty("shape", NullValueHandling = NullValueHandling.Ignore)] public List<int> Shape { get; set; } = [];
    [JsonProperty("name", Required = Required.Always)] public string Name { get; set; } = "";

    public SdcStrings()
    {
    }

    public virtual object Clone()
    {
      return new SdcStrings()
        {
          Value = Value.ToList(), 
          Shape = Shape.ToList(), 
          Name = Name
        };
    }

    [JsonIgnore] public string SdcJsonType => SdcStaticJsonType;
  }
}
