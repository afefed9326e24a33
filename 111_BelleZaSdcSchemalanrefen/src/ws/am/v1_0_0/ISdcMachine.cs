/*
 * A business entity that identifies a machine by manufacturer, model and id strings. All three are
 * required, and a missing or null one makes Json.NET throw.
 */
using BelleZa.SdcSchema.lanrefen.generated;
using Newtonsoft.Json;
using BelleZa.SdcSchema.lanrefen.v1_0_0; 
using BelleZa.SdcSchema.lanrefen.prd.v1_0_0; 

namespace BelleZa.SdcSchema.lanrefen.ws.am.v1_0_0
{
  [JsonObject]
  public interface ISdcMachine : ISdcBusinessEntity
  {
    [JsonProperty("manufacturer", Required = Required.Always)]
    string Manufacturer { get; set; }
    [JsonProperty("model", Required = Required.Always)]
    string Model { get; set; }
    [JsonProperty("id", Required = Required.Always)]
    string Id { get; set; }
  }
}
