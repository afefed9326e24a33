/*
 * Describes a plus/minus distance tolerance for JSON: datum-feature pairs, required nominal and
 * limit values, a distance type naming the axes involved, and an optional reference vector.
 * Deserialization fails when a required key is missing, and the pair list and vector are dropped
 * when null.
 */
using BelleZa.SdcAppLibrary.Common;
using BelleZa.SdcSchema.lanrefen.generated;
using BelleZa.SdcSchema.lanrefen.mt.v1_0_0;
using Newtonsoft.Json;
using System.Collections.Generic;

namespace BelleZa.SdcSchema.lanrefen.metr.characteristic.v1_0_0
{
    [JsonObject]
    public interface ISdcPlusMinusDistanceTolerance
        : ISdcBaseCharacteristic
        , ISdcSerializable
    {
        [JsonProperty("datumFeaturePairs", NullValueHandling = NullValueHandling.Ignore)]
        public abstract System.Collections.Generic.List<ISdcDatumFeaturePair> DatumFeaturePairs { get; }

        /// <summary>
        /// This is required but a non-nullable double, so only a missing key fails; 0 is accepted.
        /// </summary>
        [JsonProperty("nominal", Required = Required.Always)]
        public abstract double Nominal	//ASME "NOM", ISO "Target"
        { get; set; }

        [JsonProperty("upperLimit", Required = Required.Always)]
        public abstract double UpperLimit	//ASME "UL", ISO "U"
        { get; set; }

        [JsonProperty("lowerLimit", Required = Required.Always)]
        public abstract double LowerLimit	//ASME "LL", ISO "L"
        { get; set; }

        /// <summary>
        /// This key is not required; an unset value reads VECTOR, the member at zero, and is
        /// written as "VECTOR".
        /// </summary>
        [JsonProperty("distanceType")]
        public abstract SdcEnum_DistanceType__SdcPlusMinusDistanceTolerance DistanceType { get; set; }
        [JsonProperty("referenceVector", NullValueHandling = NullValueHandling.Ignore)]
        public abstract ISdcVector3? ReferenceVector
        { get; set; }
    }

    [JsonConverter(typeof(Newtonsoft.Json.Converters.StringEnumConverter))]
    public enum SdcEnum_DistanceType__SdcPlusMinusDistanceTolerance
    {
        VECTOR, //ASME "VECTOR", ISO "ALL"
        X,
        Y,
        Z,
        XY,
        XZ,
        YZ,
        XYZ,
    }
}
