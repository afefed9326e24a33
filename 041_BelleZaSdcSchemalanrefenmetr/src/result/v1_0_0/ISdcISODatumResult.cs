using System;
using System.Collections.Generic;
using Newtonsoft.Json;
using BelleZa.SdcSchema.lanrefen.generated;
using BelleZa.SdcSchema.lanrefen.metr.feature.v1_0_0;

#nullable enable

namespace BelleZa.SdcSchema.lanrefen.metr.result.v1_0_0
{

  /// <summary>
  /// Groups the feature results for one datum. Only DatumId is required; the list is get-only and
  /// is omitted when null.
  /// </summary>
  [JsonObject]
  public interface ISdcISODatumResult : ISdcSerializable, ICloneable
  {
    /// <summary>
    /// The measured features datum derived point, line or plane.
    /// </summary>
    [JsonProperty( "datumFeatureResults", NullValueHandling = NullValueHandling.Ignore )]
    public List<ISdcISODatumFeatureResult> DatumFeatureResults { get; }

    /// <summary>
    /// Datum ID.
    /// </summary>
    [JsonProperty( "datumId" )]
    [JsonRequired]
    public ulong DatumId { get; set; }
  }

}
