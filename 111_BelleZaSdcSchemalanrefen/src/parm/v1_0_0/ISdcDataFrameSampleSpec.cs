/*
 * Supplies a sample spec that wraps one data frame, which is Required.Always under the "dataframe"
 * key.
 */
using Newtonsoft.Json;
using BelleZa.SdcSchema.lanrefen.prd.v1_0_0;
using BelleZa.SdcSchema.lanrefen.rt.v1_0_0;

namespace BelleZa.SdcSchema.lanrefen.parm.v1_0_0
{
  [JsonObject]
  public interface ISdcDataFrameSampleSpec : ISdcSampleSpec, ISdcBusinessEntityAbstract
  {
    [JsonProperty("dataframe", Required = Required.Always)]
    ISdcDataFrame Dataframe { get; set; }
  }
}
