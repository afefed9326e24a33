/*
 * Wraps a single enum choice in a serializable object, so a distance constraint travels in JSON as
 * a named string under one key.
 */
using BelleZa.SdcAppLibrary.Common;
using BelleZa.SdcSchema.lanrefen.generated;
using Newtonsoft.Json;

namespace BelleZa.SdcSchema.lanrefen.metr.characteristic.v1_0_0
{
    [JsonObject]
    public interface ISdcISODistanceConstraint
        : ISdcSerializable
    {
        [JsonProperty("iSODistanceConstraint")]
        public abstract SdcEnum_ISODistanceConstraint__SdcISODistanceConstraint ISODistanceConstraint { get; set; }
    }

    [JsonConverter(typeof(Newtonsoft.Json.Converters.StringEnumConverter))]
    public enum SdcEnum_ISODistanceConstraint__SdcISODistanceConstraint
    {
        /// <summary>
        /// This is the only member, so an unset property still holds DV.
        /// </summary>
        DV	//	Distance from Datum:
    }
}
