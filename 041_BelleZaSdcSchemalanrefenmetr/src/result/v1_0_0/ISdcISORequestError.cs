using System;
using System.Collections.Generic;
using Newtonsoft.Json;
using BelleZa.SdcSchema.lanrefen.generated;

#nullable enable

namespace BelleZa.SdcSchema.lanrefen.metr.result.v1_0_0
{

  /// <summary>
  /// DatumError is required even though the other tuples are optional and omitted when null, so
  /// every ISO request error must carry a datum tuple.
  /// </summary>
  [JsonObject]
  public interface ISdcISORequestError : ISdcSerializable, ICloneable
  {
    /// <summary>
    /// Request Error Code.
    /// </summary>
    [JsonProperty( "errorCode" )]
    [JsonRequired]
    public ISdcISOGdtErrorCode ErrorCode { get; set; }

    /// <summary>
    /// Description of Error.
    /// </summary>
    [JsonProperty( "errorString", NullValueHandling = NullValueHandling.Ignore )]
    public string? ErrorString { get; set; }

    /// <summary>
    /// Tolerance/feature tuples associated with the error.
    /// </summary>
    [JsonProperty( "geometricToleranceErrors", NullValueHandling = NullValueHandling.Ignore )]
    public List<ISdcResultTuple>? GeometricToleranceErrors { get; }

    /// <summary>
    /// Datum tuple associated with the error
    /// </summary>
    [JsonProperty( "datumError" )]
    [JsonRequired]
    public ISdcResultTuple DatumError { get; set; }

    /// <summary>
    /// Size Tolerance ID
    /// </summary>
    [JsonProperty( "sizeToleranceError", NullValueHandling = NullValueHandling.Ignore )]
    public ISdcResultTuple? SizeToleranceError { get; set; }

    /// <summary>
    /// Possible feature tuple associated with the error
    /// </summary>
    [JsonProperty( "featureError", NullValueHandling = NullValueHandling.Ignore )]
    public ISdcResultTuple? FeatureError { get; set; }
  }

}
