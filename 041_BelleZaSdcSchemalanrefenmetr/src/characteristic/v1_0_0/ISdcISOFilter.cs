using BelleZa.SdcAppLibrary.Common;
using BelleZa.SdcSchema.lanrefen.generated;
using Newtonsoft.Json;

namespace BelleZa.SdcSchema.lanrefen.metr.characteristic.v1_0_0
{
    /// <summary>
    /// A single filter specification with up to two parameters and two pass types; every field is
    /// optional.
    /// </summary>
    [JsonObject]
    public interface ISdcISOFilter
        : ISdcSerializable
    {
        /// <summary>
        /// A null symbol is written as an explicit null because NullValueHandling is not set, while
        /// None is written as "None".
        /// </summary>
        [JsonProperty("filterSymbol")]
        public abstract SdcEnum_FilterSymbol__SdcISOFilter? FilterSymbol { get; set; }

        /// <summary>
        /// The numeric parameters have no unit or range enforced here; a null value is omitted from
        /// output.
        /// </summary>
        [JsonProperty("filterParam1", NullValueHandling = NullValueHandling.Ignore)]
        public abstract double? FilterParam1 { get; set; }

        [JsonProperty("filterParam2", NullValueHandling = NullValueHandling.Ignore)]
        public abstract double? FilterParam2 { get; set; }

        /// <summary>
        /// The pass types use nullable enums without Ignore, so null values still appear as JSON
        /// nulls.
        /// </summary>
        [JsonProperty("passType1")]
        public abstract SdcEnum_PassType1__SdcISOFilter? PassType1 { get; set; }

        [JsonProperty("passType2")]
        public abstract SdcEnum_PassType2__SdcISOFilter? PassType2 { get; set; }
    }

    /// <summary>
    /// These two- and one-letter codes are the serialized strings; the trailing comments are the
    /// only gloss on them.
    /// </summary>
    [JsonConverter(typeof(Newtonsoft.Json.Converters.StringEnumConverter))]
    public enum SdcEnum_FilterSymbol__SdcISOFilter
    {
        None,
        G, //Gaussian filter
        S,  //Roughness profile filter, defined by the specification operator
        SW, //Short wave filter for roughness, defined by the specification operator
        CW, //Cut-off wavelength for roughness filter, defined by the specification operator
        RG,  //Roughness profile filter, Gaussian
        RS, //Roughness profile filter, spline
        OB, //oscillating motif with filter "O", motif parameter B
        OH, //oscillating motif with filter "O", motif parameter H
        OD, //oscillating motif with filter "O", motif parameter D
        CB, //custom motif with filter "C", motif parameter B
        CH, //custom motif with filter "C", motif parameter H
        CD, //custom motif with filter "C", motif parameter D
        AB, //ISO request motif with filter "A", motif parameter B
        AH, //ISO request motif with filter "A", motif parameter H
        AD, //ISO request motif with filter "A", motif parameter D
        F,  //2CR-PC filter
        H,  //Robust Filter
    }
    /// <summary>
    /// PassType1 and PassType2 are separate enum types with identical members, so a value of one
    /// cannot be assigned to the other without a cast.
    /// </summary>
    [JsonConverter(typeof(Newtonsoft.Json.Converters.StringEnumConverter))]
    public enum SdcEnum_PassType1__SdcISOFilter
    {
        None,
        Short,
        Long,
        Band,
    }
    [JsonConverter(typeof(Newtonsoft.Json.Converters.StringEnumConverter))]
    public enum SdcEnum_PassType2__SdcISOFilter
    {
        None,
        Short,
        Long,
        Band,
    }
}
