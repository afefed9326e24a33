/*
 * Holds a one-dimensional numeric range as two doubles read and written as "minimum" and
 * "maximum", and copies itself through Clone.
 */
using BelleZa.SdcSchema.lanrefen.generated;
using BelleZa.SdcSchema.lanrefen.mt.v1_0_0;
using Newtonsoft.Json;
using System;
using System.Runtime.CompilerServices;

namespace BelleZa.SdcSchema.lanrefen.mt.v1_0_0
{
  [JsonObject]
  public class SdcRange1 : ISdcRange1, ISdcSerializable, ICloneable
  {
    [Newtonsoft.Json.JsonIgnore] public const string SdcStaticJsonType = "lanrefen.mt:Range1-1.0.0";
    [Newtonsoft.Json.JsonIgnore] public const string SdcBareTypeName = "Range1";


    ///<inheritdoc />
    public virtual object Clone()
    {
      // Both values are doubles, so the copy shares nothing with the source.
      return new SdcRange1 {
        Minimum = Minimum,
        Maximum = Maximum
      };
    }

    #region Properties

    /// <summary>
    /// JsonRequired makes reading fail when "minimum" is missing or null; the same holds for
    /// "maximum".
    /// </summary>
    [JsonProperty("minimum")]
    [JsonRequired]
    public double Minimum { get; set; }

    [JsonProperty("maximum")]
    [JsonRequired]
    public double Maximum { get; set; }

    #endregion //Properties
    [JsonIgnore] public string SdcJsonType => SdcStaticJsonType;
  }
}
