/*
 * A plastics input deck that is both an input deck and a model, so it also carries the model's
 * required part, format and generatedFrom keys. It embeds a second, required model inline, along
 * with optional flags that mark which areas of the deck were modified.
 */
using BelleZa.SdcSchema.lanrefen.generated;
using Newtonsoft.Json;
using BelleZa.SdcSchema.lanrefen.v1_0_0; 
using BelleZa.SdcSchema.lanrefen.prd.v1_0_0; 

namespace BelleZa.SdcSchema.lanrefen.ws.rp.v1_0_0
{
  [JsonObject]
  public interface ISdcPlasticsInputDeck : ISdcInputDeck, ISdcModel
  {
    /// <summary>
    /// Unlike the references used elsewhere, this is a whole ISdcModel nested in the JSON, and it
    /// needs its own part, format and generatedFrom.
    /// </summary>
    [JsonProperty("digimatProject", Required = Required.Always)]
    ISdcModel DigimatProject { get; set; }
    /// <summary>
    /// Each flag below is a nullable bool with three states. True and false are written as-is,
    /// while null is left out of the JSON and skipped when reading.
    /// </summary>
    [JsonProperty("geometryModified", NullValueHandling = NullValueHandling.Ignore)]
    bool? GeometryModified { get; set; }
    [JsonProperty("elementTypesModified", NullValueHandling = NullValueHandling.Ignore)]
    bool? ElementTypesModified { get; set; }
    [JsonProperty("geometricPropertiesModified", NullValueHandling = NullValueHandling.Ignore)]
    bool? GeometricPropertiesModified { get; set; }
    [JsonProperty("meshModified", NullValueHandling = NullValueHandling.Ignore)]
    bool? MeshModified { get; set; }
    [JsonProperty("isotropicMaterialModified", NullValueHandling = NullValueHandling.Ignore)]
    bool? IsotropicMaterialModified { get; set; }
    [JsonProperty("contactBodiesModified", NullValueHandling = NullValueHandling.Ignore)]
    bool? ContactBodiesModified { get; set; }
    [JsonProperty("contactInteractionsModified", NullValueHandling = NullValueHandling.Ignore)]
    bool? ContactInteractionsModified { get; set; }
    [JsonProperty("contactsModified", NullValueHandling = NullValueHandling.Ignore)]
    bool? ContactsModified { get; set; }
    /// <summary>
    /// The property names keep their capitals, so these keys are written as "bCModified" and
    /// "nLSettingsModified", not in plain camel case.
    /// </summary>
    [JsonProperty("bCModified", NullValueHandling = NullValueHandling.Ignore)]
    bool? BCModified { get; set; }
    [JsonProperty("loadCasesModified", NullValueHandling = NullValueHandling.Ignore)]
    bool? LoadCasesModified { get; set; }
    [JsonProperty("nLSettingsModified", NullValueHandling = NullValueHandling.Ignore)]
    bool? NLSettingsModified { get; set; }
    [JsonProperty("jobsModified", NullValueHandling = NullValueHandling.Ignore)]
    bool? JobsModified { get; set; }
    [JsonProperty("jobResultsModified", NullValueHandling = NullValueHandling.Ignore)]
    bool? JobResultsModified { get; set; }
  }
}
