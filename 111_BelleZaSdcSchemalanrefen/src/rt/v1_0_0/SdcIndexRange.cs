/*
 * Describes an index range by three 64-bit numbers, start, end and step, all of which must appear
 * in JSON. Clone copies them into a new instance.
 */
using Newtonsoft.Json;

namespace BelleZa.SdcSchema.lanrefen.rt.v1_0_0
{
    /// ## JSON Sample
    /// <code>{
    ///    "start": 0,
    ///    "end": 0,
    ///    "step": 0
    /// }</code>
    ///
    [Newtonsoft.Json.JsonObject]
    public class SdcIndexRange 
        : BelleZa.SdcSchema.lanrefen.rt.v1_0_0.ISdcIndexRange
    {
        [Newtonsoft.Json.JsonIgnore]
        new public const string SdcStaticJsonType = "lanrefen.rt:IndexRange-1.0.0";
        [Newtonsoft.Json.JsonIgnore]
        new public const string SdcBareTypeName = "IndexRange";
        public         SdcIndexRange()
        {
        }
        /// <summary>
        /// All three fields are value types, so the copy shares nothing with the source.
        /// </summary>
        public virtual object Clone()
        {
            return new SdcIndexRange(){ Start = Start,
                                End = End,
                                Step = Step};
        }
        /// <summary>
        /// Required.Always makes deserialization throw JsonSerializationException when "start" is
        /// missing or null; end and step below behave the same way. No check relates the three
        /// values to one another here.
        /// </summary>
        [Newtonsoft.Json.JsonProperty("start", Required = Newtonsoft.Json.Required.Always)] 
        public long Start { get; set; }
        [Newtonsoft.Json.JsonProperty("end", Required = Newtonsoft.Json.Required.Always)] 
        public long End { get; set; }
        [Newtonsoft.Json.JsonProperty("step", Required = Newtonsoft.Json.Required.Always)] 
        public long Step { get; set; }
        [Newtonsoft.Json.JsonIgnore]
        public new string SdcJsonType { get { return SdcStaticJsonType; } }
    }
}
