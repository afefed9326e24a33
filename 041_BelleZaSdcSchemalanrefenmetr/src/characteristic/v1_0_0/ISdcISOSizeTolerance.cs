/*
 * Describes an ISO size tolerance for JSON: a nominal size, upper and lower limits, a shape symbol
 * and a tolerance code, plus a list of size modifiers for each limit. Deserialization fails when a
 * required key is missing, and null modifier lists are left out of the output.
 */
using BelleZa.SdcAppLibrary.Common;
using BelleZa.SdcSchema.lanrefen.generated;
using Newtonsoft.Json;
using System.Collections.Generic;

namespace BelleZa.SdcSchema.lanrefen.metr.characteristic.v1_0_0
{
    [JsonObject]
    public interface ISdcISOSizeTolerance
        : ISdcBaseTolerance
        , ISdcBaseCharacteristic
        , ISdcSerializable
    {
        /// <summary>
        /// These three are non-nullable doubles and can't be null, so Required.Always only fails
        /// when the key is missing from the input.
        /// </summary>
        [JsonProperty("nominalSize", Required = Required.Always)]
        public abstract double NominalSize { get; set; }
        [JsonProperty("upperLimit", Required = Required.Always)]
        public abstract double UpperLimit { get; set; }
        [JsonProperty("lowerLimit", Required = Required.Always)]
        public abstract double LowerLimit { get; set; }
        /// <summary>
        /// This key is not required; an unset value is Planar, the member at zero, and it is
        /// written by name.
        /// </summary>
        [JsonProperty("shapeSymbol")]
        public abstract SdcEnum_ShapeSymbol__SdcISOSizeTolerance ShapeSymbol { get; set; }
        /// <summary>
        /// Required.Always also refuses null, so a null code fails serialization as well as
        /// deserialization.
        /// </summary>
        [JsonProperty("toleranceCode", Required = Required.Always)]
        public abstract string ToleranceCode { get; set; }
        /// <summary>
        /// The property is get-only, so deserialization can only add to a list that the
        /// implementation already created.
        /// </summary>
        [JsonProperty("upperLimitModifiers", NullValueHandling = NullValueHandling.Ignore)]
        public abstract System.Collections.Generic.List<ISdcISOSizeModifier> UpperLimitModifiers { get; }
        [JsonProperty("lowerLimitModifiers", NullValueHandling = NullValueHandling.Ignore)]
        public abstract System.Collections.Generic.List<ISdcISOSizeModifier> LowerLimitModifiers { get; }
    }

    [JsonConverter(typeof(Newtonsoft.Json.Converters.StringEnumConverter))]
    public enum SdcEnum_ShapeSymbol__SdcISOSizeTolerance
    {
        Planar,	//	ASME:	PL. ISO: "X"
        Diameter,	//	ASME:	DM. ISO: "⌀"
        SphericalDiameter,	//	ASME:	SD. ISO: "S⌀"
    }
}
