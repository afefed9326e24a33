using System;
using Newtonsoft.Json;
using Newtonsoft.Json.Converters;
using BelleZa.SdcSchema.lanrefen.generated;

namespace BelleZa.SdcSchema.lanrefen.metr.result.v1_0_0
{
#if false // another, shorter version of this enum: SdcEnum_ErrorCode__SdcISOGdtErrorCode.cs is built
  #region Enums

  /// <summary>
  /// The members carry no explicit values, so each one takes its declaration position starting at 0
  /// with NONE. Inserting or reordering members changes the numbers sent for every later code
  /// whenever they are serialized as integers, so new codes belong at the end.
  /// </summary>
  public enum SdcEnum_ErrorCode__SdcISOGdtErrorCode
  {
    NONE,
    MERGED_SIMULATOR_NC_TYPES,
    NO_CONSIDERED_FEATURE_SPECIFIED,
    USED_TOLERANCE_MORE_THEN_ONCE,
    TWO_SAME_DATUM_FEATURES,
    REGARDLESS_OF_FEATURE_SIZE_SIMULATOR_NC,
    USED_ON_FEATURE_PATTERNS,
    NO_DATUM_TARGET_PLANE,
    TOLERANCE_NOT_SPECIFIED,
    TOLERANCE_IS_ZERO,
    NTA_MISSING_THEO_DISTANCE_OR_ENVELOPE,
    NTA_TOO_MANY_THEO_DISTANCES_OR_ENVELOPES,
    USED_ON_PATTERN,
    SIZE_FEATURE_NOT_FOUND,
    TOO_MANY_PRIMARY_DATUM_SPECIFIED,
    TOO_MANY_SECONDARY_DATUM_SPECIFIED,
    TOO_MANY_TERTIARY_DATUM_SPECIFIED,
    CTF_NO_TERTIARY_DATUM_SPECIFIED,
    CIRCULARITY_WRONG_FEATURE_TYPE,
    ONLY_RFS_SUPPORTED,
    DATUM_ERROR,
    USED_ON_POINTLESS_FEATURE,
    MULTIPLE_DATUM_REFERENCES_WITH_SAME_LABELS,
  }

  #endregion
#endif

  /// <summary>
  /// Wraps the error enum in an object under "errorCode". The property is not marked JsonRequired,
  /// so a missing key leaves the default of 0, which is NONE.
  /// </summary>
  [JsonObject]
  public interface ISdcISOGdtErrorCode : ISdcSerializable, ICloneable
  {
    [JsonProperty( "errorCode" )]
    public SdcEnum_ErrorCode__SdcISOGdtErrorCode ErrorCode { get; set; }
  }

}
