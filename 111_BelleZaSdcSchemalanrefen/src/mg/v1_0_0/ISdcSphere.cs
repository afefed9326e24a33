/*
 * Describes the JSON shape of a spherical surface: a center and normal vector, a diameter, and an
 * angular sweep from startAngle to endAngle. These five are Required.Always, so Json.NET rejects
 * input where any is missing or null. The optional internal and angleVector members are left out
 * of the JSON when null.
 */
using Newtonsoft.Json;
using BelleZa.SdcSchema.lanrefen.mt.v1_0_0;

namespace BelleZa.SdcSchema.lanrefen.mg.v1_0_0
{
  [JsonObject]
  public interface ISdcSphere : ISdcSurface
  {
    [JsonProperty("center", Required = Required.Always)]
    ISdcVector3 Center { get; set; }

    [JsonProperty("normal", Required = Required.Always)]
    ISdcVector3 Normal { get; set; }

    [JsonProperty("diameter", Required = Required.Always)]
    double Diameter { get; set; }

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
