using System;
using Newtonsoft.Json;
using BelleZa.SdcSchema.lanrefen.generated;
using BelleZa.SdcSchema.lanrefen.metr.feature.v1_0_0;

namespace BelleZa.SdcSchema.lanrefen.metr.result.v1_0_0
{
  /// <summary>
  /// Links one measured datum feature to its datum and statistics by id. The three ids are required
  /// and are unsigned 64-bit, so they cannot be negative. The simulator is optional and is left out
  /// of the JSON when null.
  /// </summary>
  [JsonObject]
  public interface ISdcISODatumFeatureResult : ISdcSerializable, ICloneable
  {
    /// <summary>
    /// The measured features datum derived point, line or plane.
    /// </summary>
    [JsonProperty( "datumFeatureSimulator", NullValueHandling = NullValueHandling.Ignore )]
    public ISdcFeature? DatumFeatureSimulator { get; set; }

    /// <summary>
    /// The datum feature ID.
    /// </summary>
    [JsonProperty( "featureId" )]
    [JsonRequired]
    public ulong FeatureId { get; set; }

    /// <summary>
    /// The datum ID.
    /// </summary>
    [JsonProperty( "datumId" )]
    [JsonRequired]
    public ulong DatumId { get; set; }

    /// <summary>
    /// The statistics ID.
    /// </summary>
    [JsonProperty( "statisticsId" )]
    [JsonRequired]
    public ulong StatisticsId { get; set; }
  }

}
