using System;
using System.Collections.Generic;
using Newtonsoft.Json;
using BelleZa.SdcSchema.lanrefen.generated;

#nullable enable

namespace BelleZa.SdcSchema.lanrefen.metr.result.v1_0_0
{

  /// <summary>
  /// Result of one ISO tolerance request. Only the in-tolerance flag and the error code are
  /// required. The error string, the error tuples and all result lists may be absent, because null
  /// values are not written to the output.
  /// </summary>
  [JsonObject]
  public interface ISdcISOToleranceRequestResult : ISdcSerializable, ICloneable
  {
    /// <summary>
    /// Are all the geometric features & size tolerances in tolerance.
    /// </summary>
    [JsonProperty( "featuresAreInTolerance" )]
    [JsonRequired]
    public bool FeaturesAreInTolerance { get; set; }

    /// <summary>
    /// List of geometric tolerance results.
    /// </summary>
    [JsonProperty( "geometricToleranceResults", NullValueHandling = NullValueHandling.Ignore )]
    public List<ISdcISOGeometricToleranceResult> GeometricToleranceResults { get; }

    /// <summary>
    /// List of size tolerance results.
    /// </summary>
    [JsonProperty( "sizeToleranceResults", NullValueHandling = NullValueHandling.Ignore )]
    public List<ISdcISOSizeToleranceResult> SizeToleranceResults { get; }

    /// <summary>
    /// List of statisical results.
    /// </summary>
    [JsonProperty( "statisticalResults", NullValueHandling = NullValueHandling.Ignore )]
    public List<ISdcStatisticalToleranceResults> StatisticalResults { get; }

    /// <summary>
    /// Error enum
    /// </summary>
    [JsonProperty( "errorCode" )]
    [JsonRequired]
    public ISdcISOGdtErrorCode ErrorCode { get; set; }

    /// <summary>
    /// String description of error.
    /// </summary>
    [JsonProperty( "errorString", NullValueHandling = NullValueHandling.Ignore )]
    public string? ErrorString { get; set; }

    /// <summary>
    /// Tuple of Ids corresponding to the geometric tolerance evaluation
    /// </summary>
    [JsonProperty( "errorGeometricTolerances", NullValueHandling = NullValueHandling.Ignore )]
    public List<ISdcResultTuple>? ErrorGeometricTolerances { get; }

    /// <summary>
    /// Tuple of Ids corresponding to the datum evaluation
    /// </summary>
    [JsonProperty( "errorDatum", NullValueHandling = NullValueHandling.Ignore )]
    public ISdcResultTuple? ErrorDatum { get; set; }

    /// <summary>
    /// Tuple of Ids corresponding to the size tolerance evaluation
    /// </summary>
    [JsonProperty( "errorSizeTolerance", NullValueHandling = NullValueHandling.Ignore )]                            
    public ISdcResultTuple? ErrorSizeTolerance { get; set; }

    /// <summary>
    /// Tuple of Ids corresponding to the feature evaluation
    /// </summary>
    [JsonProperty( "errorFeature", NullValueHandling = NullValueHandling.Ignore )]
    public ISdcResultTuple? ErrorFeature { get; set; }
  }

}
