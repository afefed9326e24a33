using System;
using System.Collections.Generic;
using Newtonsoft.Json;
using BelleZa.SdcSchema.lanrefen.generated;

namespace BelleZa.SdcSchema.lanrefen.metr.result.v1_0_0
{

  /// <summary>
  /// Result for one ISO geometric tolerance. Clearance shifts both tolerance limits by the same
  /// amount; for example, limits of 0 and 0.1 with a clearance of 0.02 become 0.02 and 0.12. The
  /// feature and datum lists are get-only and omitted when null.
  /// </summary>
  [JsonObject]
  public interface ISdcISOGeometricToleranceResult : ISdcSerializable, ICloneable
  {
    /// <summary>
    /// Is a feature in tolerance.
    /// </summary>
    [JsonProperty( "inTolerance" )]
    [JsonRequired]
    public bool InTolerance { get; set; }

    /// <summary>
    /// Displace the upper & lower tolerance limit with the clearance amount.
    /// </summary>
    [JsonProperty( "clearance" )]
    [JsonRequired]
    public double Clearance { get; set; }

    /// <summary>
    /// Result for each feature.
    /// </summary>
    [JsonProperty( "featureResults", NullValueHandling = NullValueHandling.Ignore )]
    public List<ISdcISOFeatureResult> FeatureResults { get; }

    /// <summary>
    /// Result for each datum.
    /// </summary>
    [JsonProperty( "datumResults", NullValueHandling = NullValueHandling.Ignore )]
    public List<ISdcISODatumResult> DatumResults { get; }

    /// <summary>
    /// Tolerance Result Id
    /// </summary>
    [JsonProperty( "toleranceId" )]
    [JsonRequired]
    public ulong ToleranceId { get; set; }
  }

}
