/*
 * One set of simulation results: a type string, a buffer accessor, an attribute name, a palette
 * file reference and a data point given as the range.
 */
using BelleZa.SdcSchema.lanrefen.generated;
using Newtonsoft.Json;
using BelleZa.SdcSchema.lanrefen.v1_0_0; 
using BelleZa.SdcSchema.lanrefen.prd.v1_0_0; 
using BelleZa.SdcSchema.lanrefen.rt.v1_0_0; 
using BelleZa.SdcSchema.lanrefen.fs.v1_0_0; 

namespace BelleZa.SdcSchema.lanrefen.ws.am.v1_0_0
{
  [JsonObject]
  public interface ISdcSimulationResults : ISdcBusinessEntity
  {
    /// <summary>
    /// All five keys are Required.Always, so each one must be present and non-null when reading or
    /// writing.
    /// </summary>
    [JsonProperty("type", Required = Required.Always)]
    string Type { get; set; }
    [JsonProperty("buffer", Required = Required.Always)]
    ISdcBufferAccessor Buffer { get; set; }
    [JsonProperty("attribute", Required = Required.Always)]
    string Attribute { get; set; }
    [JsonProperty("palette", Required = Required.Always)]
    SdcFile__Ref Palette { get; set; }
    [JsonProperty("range", Required = Required.Always)]
    ISdcDataPoint Range { get; set; }
  }
}
