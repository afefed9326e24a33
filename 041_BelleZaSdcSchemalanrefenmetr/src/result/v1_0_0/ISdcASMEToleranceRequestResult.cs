using System;
using System.Collections.Generic;
using Newtonsoft.Json;
using Newtonsoft.Json.Serialization;
using BelleZa.SdcSchema.lanrefen.generated;
using BelleZa.SdcSchema.lanrefen.mt.v1_0_0;
using BelleZa.SdcSchema.lanrefen.metr.feature.v1_0_0;

#nullable enable

namespace BelleZa.SdcSchema.lanrefen.metr.result.v1_0_0
{

  /// <summary>
  /// Result of one ASME tolerance request. JsonRequired members must be present in the JSON or
  /// Newtonsoft throws on deserialization; the get-only lists are filled by Json.NET into the
  /// instance the implementation creates, so the implementation must initialize them.
  /// NullValueHandling.Ignore drops a null list or tuple from the output rather than writing null,
  /// so readers must accept the key being absent.
  /// </summary>
  [JsonObject]
  public interface ISdcASMEToleranceRequestResult : ISdcSerializable, ICloneable
  {

    /// <summary>
    /// Are all the geometric features & size tolerances in tolerance.
    /// </summary>
    [JsonProperty( "featuresAreInTolerance" )]
    [JsonRequired]
    public bool FeaturesAreInTolerance { get; set; }

    /// <summary>
    /// List of ASME Geometric Tolerance Results.
    /// </summary>
    [JsonProperty( "geometricToleranceResults", NullValueHandling = NullValueHandling.Ignore )]
    public List<ISdcASMEGeometricToleranceResult> GeometricToleranceResults { get; }

    /// <summary>
    /// List of ASME Composite Geometric Tolerance Results.
    /// </summary>
    [JsonProperty( "compositeGeometricToleranceResults", NullValueHandling = NullValueHandling.Ignore )]
    public List<ISdcASMECompositeGeometricToleranceResult> CompositeGeometricToleranceResults { get; }

    /// <summary>
    /// List of ASME Size Tolerance results.
    /// </summary>
    [JsonProperty( "sizeToleranceResults", NullValueHandling = NullValueHandling.Ignore )]
    public List<ISdcASMESizeToleranceResult> SizeToleranceResults { get; }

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
    public ISdcASMEGdtErrorCode ErrorCode { get; set; }

    /// <summary>
    /// String description of error.
    /// </summary>
    [JsonProperty( "errorString" )]
    [JsonRequired]
    public string ErrorString { get; set; }

    /// <summary>
    /// Tuples of Ids corresponding to the GT effectiveTolerance, GT label string, index of GT, index of Feature, index of additional Datum
    /// </summary>
    [JsonProperty( "errorGeometricTolerances", NullValueHandling = NullValueHandling.Ignore )]
    public List<ISdcResultTuple> ErrorGeometricTolerances { get; }

    /// <summary>
    /// Tuple of Ids corresponding to the GT effectiveTolerance, GT label string, index of GT, index of Feature, index of additional Datum
    /// </summary>
    [JsonProperty( "errorDatum", NullValueHandling = NullValueHandling.Ignore )]
    public ISdcResultTuple ErrorDatum { get; set; }

    /// <summary>
    /// Size Tolerance ID
    /// </summary>
    [JsonProperty( "errorSizeTolerance", NullValueHandling = NullValueHandling.Ignore )]
    public ISdcResultTuple ErrorSizeTolerance { get; set; }

    /// <summary>
    /// Tuple of Ids corresponding to the GT effectiveTolerance, GT label string, index of GT, index of Feature, index of additional Datum
    /// </summary>
    [JsonProperty( "errorFeature", NullValueHandling = NullValueHandling.Ignore )]
    public ISdcResultTuple ErrorFeature { get; set; }
  }

}
