using System;
using Newtonsoft.Json;
using BelleZa.SdcSchema.lanrefen.generated;

namespace BelleZa.SdcSchema.lanrefen.metr.result.v1_0_0;

#if false // another, shorter version of this enum: SdcEnum_ErrorCode__SdcASMEGdtErrorCode.cs is built
#region Types
/// <summary>
/// Serialized through the shared enum converter, so the JSON form is whatever that converter
/// writes, not necessarily the member name or ordinal.
/// </summary>
[JsonConverter(typeof(SdcEnumJsonConverter))]
public enum SdcEnum_ErrorCode__SdcASMEGdtErrorCode
{
    ERROR_FLOAT,
    ERROR_GDT_NOT_RESOLVED,
    ERROR_GDT_OUT_OF_RANGE,
    ERROR_GDT_ZERO_RADIUS,
    ERROR_SIZE_NOT_RESOLVED,
    ERROR_SIZE_OUT_OF_RANGE,
    ERROR_SIZE_ZERO_RADIUS
}
#endregion Types
#endif

#region Type definition
[JsonObject]
public class SdcASMEGdtErrorCode : ISdcASMEGdtErrorCode, ISdcSerializable, ICloneable
{
    /// <summary>
    /// Marked ignored so the type tag stays out of the JSON body; it is exposed through SdcJsonType
    /// instead.
    /// </summary>
    [JsonIgnore]
    public const string SdcStaticJsonType = "lanrefen.metr.result:ASMEGdtErrorCode-1.0.0";
    [JsonIgnore]
    public const string SdcBareTypeName = "ASMEGdtErrorCode";
    public SdcASMEGdtErrorCode()
    {
    }

    /// <summary>
    /// Enum value copy is a full clone, since the type holds no references.
    /// </summary>
    public virtual object Clone()
    {
        return new SdcASMEGdtErrorCode
        {
            ErrorCode = this.ErrorCode,
        };
    }
    #region Fields
    /// <summary>
    /// GENERATION NOTE - SdcASMEGdtErrorCode.ErrorCode
    /// </summary>
    [JsonProperty("errorCode")]
    public SdcEnum_ErrorCode__SdcASMEGdtErrorCode ErrorCode { get; set; }
    #endregion Fields
    [JsonIgnore]
    public string SdcJsonType
    {
        // Every instance reports the same type tag, including subclasses unless they hide it.
        get => SdcStaticJsonType;
    }
}
#endregion Type definition
