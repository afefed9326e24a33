/*
 * Declares the JSON contract for one feature's ISO size tolerance result: an in-tolerance flag,
 * extreme measured sizes, lower and upper boundaries, and optional lists of measured sizes, keyed
 * by feature id.
 */
using System;
using System.Collections.Generic;
using Newtonsoft.Json;
using Newtonsoft.Json.Serialization;
using BelleZa.SdcSchema.lanrefen.generated;

namespace BelleZa.SdcSchema.lanrefen.metr.result.v1_0_0
{

  /// <summary>
  /// Every scalar is JsonRequired, so Newtonsoft deserialization throws when any of those keys is
  /// missing; the two lists are getter-only and left out of the output when null.
  /// </summary>
  [JsonObject]
  public interface ISdcISOSizeToleranceResult : ISdcSerializable, ICloneable
  {
    /// <summary>
    /// Are all the features in tolerance
    /// </summary>
    [JsonProperty( "inTolerance" )]
    [JsonRequired]
    public bool InTolerance { get; set; }

    [JsonProperty( "maxUpperMeasuredSize" )]
    [JsonRequired]
    public double MaxUpperMeasuredSize { get; set; }

    [JsonProperty( "minLowerMeasuredSize" )]
    [JsonRequired]
    public double MinLowerMeasuredSize { get; set; }

    [JsonProperty( "lowerBoundary" )]
    [JsonRequired]
    public double LowerBoundary { get; set; }

    [JsonProperty( "upperBoundary" )]
    [JsonRequired]
    public double UpperBoundary { get; set; }

    [JsonProperty( "upperMeasuredSizes", NullValueHandling = NullValueHandling.Ignore )]
    public List<double> UpperMeasuredSizes { get; }

    [JsonProperty( "lowerMeasuredSizes", NullValueHandling = NullValueHandling.Ignore )]
    public List<double> LowerMeasuredSizes { get; }

    /// <summary>
    /// Feature result Id
    /// </summary>
    [JsonProperty( "featureId" )]
    [JsonRequired]
    public ulong FeatureId { get; set; }
  }

}
