/*
 * Describes a typed, counted view into a buffer file for JSON exchange. Clone copies each member
 * directly, with no nested cloning.
 */
using System;
using Newtonsoft.Json;
using Newtonsoft.Json.Converters;
using Newtonsoft.Json.Linq;
using BelleZa.SdcSchema.lanrefen.generated;
using BelleZa.SdcSchema.lanrefen.v1_0_0;

namespace BelleZa.SdcSchema.lanrefen.rt.v1_0_0 
{
    [JsonObject]
    public class SdcBufferAccessor : ISdcBufferAccessor
    {
        [Newtonsoft.Json.JsonIgnore]
        public const string SdcStaticJsonType = "lanrefen.rt:BufferAccessor-1.0.0";
        [Newtonsoft.Json.JsonIgnore]
        public const string SdcBareTypeName = "BufferAccessor";
    
        public SdcBufferAccessor()
        {  }

        public virtual object Clone()
        {
            return new SdcBufferAccessor()
            {
                Buffer = Buffer,
                ComponentType = ComponentType,
                Count = Count,
                Type = Type,
            };
        }

        /// <summary>
        /// A JSON object without "buffer" fails to deserialize. Until the property is set, it holds
        /// the Empty file reference.
        /// </summary>
        [JsonProperty("buffer"), JsonRequired]
        public BelleZa.SdcSchema.lanrefen.fs.v1_0_0.SdcFile__Ref Buffer { get; set; } = BelleZa.SdcSchema.lanrefen.fs.v1_0_0.SdcFile__Ref.Empty;

        /// <summary>
        /// The property is optional and nullable. When "componentType" is absent, the value stays
        /// Float, and an explicit JSON null sets it to null.
        /// </summary>
        [JsonProperty("componentType")]
        public SdcEnum_ComponentType__SdcBufferAccessor? ComponentType { get; set; } = SdcEnum_ComponentType__SdcBufferAccessor.Float;

        [JsonProperty("count"), JsonRequired]
        public Int64 Count { get; set; }

        /// <summary>
        /// Left out of the JSON output when null, and optional when reading.
        /// </summary>
        [JsonProperty("type", NullValueHandling = NullValueHandling.Ignore)]
        public string Type { get; set; }

        [Newtonsoft.Json.JsonIgnore]
        public string SdcJsonType => SdcStaticJsonType;
    }
}
