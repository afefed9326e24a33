using System;
using Newtonsoft.Json;
using Newtonsoft.Json.Converters;
using BelleZa.SdcSchema.lanrefen.generated;

namespace BelleZa.SdcSchema.lanrefen.metr.result.v1_0_0
{
  #region Enums

  /// <summary>
  /// Without explicit values, the members are numbered by position starting at 0 with INVALID. The
  /// comment lines are only groupings and take no number. New members should go at the end so
  /// existing integer values do not shift.
  /// </summary>
  public enum SdcEnum_MathType__SdcMathType
  {
        /// <summary>
        /// INVALID is the default value 0, so a wrapper whose key is missing reads as INVALID.
        /// </summary>
        INVALID, // Only use for invalid objects
     // ---------- CHARACTERISTIC --------
     LEAST_SQUARES, // least squares
     MINIMUM_RADIAL_Z, // minimum radial Z
     MAXIMUM_INSCRIBED, // maximum inscribed
     MINIMUM_CIRCUMSCRIBED, // minimum circumscribed
     MINIMUM_ZONE, // minimum zone
     CONFIDENCE_BOUNDS, // rectangular confidence bounds
     // ---------- ORIENTATION --------
     TANGENT_PLANE, // tangent plane
     PARALLELISM, // minimum zone parallel
     PERPENDICULARITY, // minimum zone perpendicular
     ANGULARITY, // minimum zone angular
     // ---------- STATISTICAL --------
     MEAN,

  }

  #endregion

  /// <summary>
  /// Wraps the math type enum under "mathType". The property is not required, so a missing key
  /// deserializes as INVALID.
  /// </summary>
  [JsonObject]
  public interface ISdcMathType : ISdcSerializable, ICloneable
  {
    [JsonProperty( "mathType" )]
    public SdcEnum_MathType__SdcMathType MathType { get; set; }

  }

}
