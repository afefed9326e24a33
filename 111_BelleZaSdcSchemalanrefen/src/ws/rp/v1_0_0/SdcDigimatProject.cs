/*
 * Data type for a project record that Newtonsoft.Json maps to and from the JSON keys part, files,
 * format, generatedFrom and name, with a fixed type tag exposed through SdcJsonType.
 */
using System.Collections.Generic;
using System.Linq;
using Newtonsoft.Json;
using Newtonsoft.Json.Linq;
using BelleZa.SdcSchema.lanrefen.prd.v1_0_0;
using BelleZa.SdcSchema.lanrefen.fs.v1_0_0;
using BelleZa.SdcSchema.lanrefen.generated;
namespace BelleZa.SdcSchema.lanrefen.ws.rp.v1_0_0;

[JsonObject]
public class SdcDigimatProject : ISdcDigimatProject
{
    [JsonIgnore]
    public const string SdcStaticJsonType = "lanrefen.ws.rp:DigimatProject-1.0.0";

    [JsonIgnore]
    public const string SdcBareTypeName = "DigimatProject";


    /// <summary>
    /// JsonRequired makes deserializing fail when the key is missing or null; the Empty default
    /// only applies to objects built in code.
    /// </summary>
    [JsonProperty("part")]
    [JsonRequired]
    public SdcPart__Ref Part { get; set; } = SdcPart__Ref.Empty;

    [JsonProperty("files")]
    public Dictionary<string, SdcFile__Ref> Files { get; set; } = new Dictionary<string, SdcFile__Ref>();

    [JsonProperty("format")]
    [JsonRequired]
    public string Format { get; set; } = "";

    [JsonProperty("generatedFrom")]
    [JsonRequired]
    public SdcModel__Ref GeneratedFrom { get; set; } = SdcModel__Ref.Empty;

    [JsonProperty("name")]
    [JsonRequired]
    public string Name { get; set; } = "";

    public SdcDigimatProject() {}

    /// <summary>
    /// Files is copied into a new dictionary so adding or removing entries on the clone leaves the
    /// original alone; entries and the other values are carried over as they are.
    /// </summary>
    public virtual object Clone()
        => new SdcDigimatProject
        {
            Part = Part,
            Files = Files.ToDictionary(entry => entry.Key, entry => entry.Value),
            Format = Format,
            GeneratedFrom = GeneratedFrom,
            Name = Name
          };

    [JsonIgnore]
    public string SdcJsonType => SdcStaticJsonType;
}
