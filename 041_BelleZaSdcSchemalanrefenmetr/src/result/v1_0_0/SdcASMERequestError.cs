/*
 * Describes a failed request: a required error-code object, optional message text, a list of
 * result tuples for geometric tolerance errors, and optional single tuples for a datum, size
 * tolerance or feature error. ErrorCode starts as a new SdcASMEGdtErrorCode and must appear in
 * JSON input, or deserialization throws. The other members may be absent, and nulls are left out
 * of the output. Clone builds a new record from these members.
 */
using System;
using System.Collections.Generic;
using System.Linq;

using Newtonsoft.Json;
using BelleZa.SdcSchema.lanrefen.generated;

namespace BelleZa.SdcSchema.lanrefen.metr.result.v1_0_0;
#region Type definition
[JsonObject]
public class SdcASMERequestError : ISdcASMERequestError, ISdcSerializable, ICloneable
{
    [JsonIgnore]
    public const string SdcStaticJsonType = "lanrefen.metr.result:ASMERequestError-1.0.0";
    [JsonIgnore]
    public const string SdcBareTypeName = "ASMERequestError";
    public SdcASMERequestError()
    {
    }

    public virtual object Clone()
    {
        // ErrorCode is cloned with no null check, so assigning null to it makes Clone throw. The
        // three single tuples are cloned only when present. GeometricToleranceErrors becomes a new
        // list holding the same tuple objects. ErrorString copies the string reference.
        return new SdcASMERequestError
        {
            ErrorCode = (BelleZa.SdcSchema.lanrefen.metr.result.v1_0_0.ISdcASMEGdtErrorCode)this.ErrorCode.Clone(),
            ErrorString = this.ErrorString,
            GeometricToleranceErrors = this.GeometricToleranceErrors.ToList(),
            DatumError = this.DatumError != null ? (BelleZa.SdcSchema.lanrefen.metr.result.v1_0_0.ISdcResultTuple)this.DatumError.Clone() : null,
            SizeToleranceError = this.SizeToleranceError != null ? (BelleZa.SdcSchema.lanrefen.metr.result.v1_0_0.ISdcResultTuple)this.SizeToleranceError.Clone() : null,
            FeatureError = this.FeatureError != null ? (BelleZa.SdcSchema.lanrefen.metr.result.v1_0_0.ISdcResultTuple)this.FeatureError.Clone() : null,
        };
    }
    #region Fields
    /// <summary>
    /// GENERATION NOTE - SdcASMERequestError.ErrorCode
    /// </summary>
    [JsonProperty("errorCode")]
    [JsonRequired]
    public ISdcASMEGdtErrorCode ErrorCode { get; set; } = new SdcASMEGdtErrorCode();
    /// <summary>
    /// GENERATION NOTE - SdcASMERequestError.ErrorString
    /// </summary>
    [JsonProperty("errorString", NullValueHandling = NullValueHandling.Ignore)]
    public string? ErrorString { get; set; }
    /// <summary>
    /// GENERATION NOTE - SdcASMERequestError.GeometricToleranceErrors
    /// </summary>
    [JsonProperty("geometricToleranceErrors", NullValueHandling = NullValueHandling.Ignore)]
    public List<ISdcResultTuple> GeometricToleranceErrors { get; set; } = new List<ISdcResultTuple>();
    /// <summary>
    /// GENERATION NOTE - SdcASMERequestError.DatumError
    /// </summary>
    [JsonProperty("datumError", NullValueHandling = NullValueHandling.Ignore)]
    public ISdcResultTuple? DatumError { get; set; }
    /// <summary>
    /// GENERATION NOTE - SdcASMERequestError.SizeToleranceError
    /// </summary>
    [JsonProperty("sizeToleranceError", NullValueHandling = NullValueHandling.Ignore)]
    public ISdcResultTuple? SizeToleranceError { get; set; }
    /// <summary>
    /// GENERATION NOTE - SdcASMERequestError.FeatureError
    /// </summary>
    [JsonProperty("featureError", NullValueHandling = NullValueHandling.Ignore)]
    public ISdcResultTuple? FeatureError { get; set; }
    #endregion Fields
    /// <summary>
    /// Ignored by JSON and getter-only, so the "lanrefen.metr.result:ASMERequestError-1.0.0" tag is
    /// never read from or written into the body.
    /// </summary>
    [JsonIgnore]
    public string SdcJsonType
    {
        get => SdcStaticJsonType;
    }
}
#endregion Type definition
