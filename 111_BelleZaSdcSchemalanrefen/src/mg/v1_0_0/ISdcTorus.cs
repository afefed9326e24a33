/*
 * Describes the JSON shape of a toroidal surface in the same way as the sphere contract, but with
 * majorDiameter and minorDiameter in place of a single diameter. Six members are Required.Always,
 * so input lacking any of them fails to deserialize. The internal and angleVector members are
 * omitted when null.
 */
using Newtonsoft.Json;
using BelleZa.SdcSchema.lanrefen.mt.v1_0_0;

namespace BelleZa.SdcSchema.lanrefen.mg.v1_0_0
{
  [JsonObject]
  public interface ISdcTorus : ISdcSurface
  {
    [JsonProperty("center", Required = Required.Always)]
    ISdcVector3 Center { get; set; }

    [JsonProperty("normal", Required = Required.Always)]
    ISdcVector3 Normal { get; set; }

    [JsonProperty("majorDiameter", Required = Required.Always)]
    double MajorDiameter { get; set; }

    [JsonProperty("minorDiameter", Required = Required.Always)]
    double MinorDiameter { get; set; }

    [JsonProperty("startAngle", Required = Required.Always)]
    double StartAngle { get; set; }

    [JsonProperty("endAngle", Required = Required.Always)]
    double EndAngle { get; set; }

    [JsonProperty("internal", NullValueHandling=NullValueHandling.Ignore)]
    bool? Internal { get; set; }

    [JsonProperty("angleVector", NullValueHandling=NullValueHandling.Ignore)]
    ISdcVector3 AngleVector { get; set; }
  }
}
