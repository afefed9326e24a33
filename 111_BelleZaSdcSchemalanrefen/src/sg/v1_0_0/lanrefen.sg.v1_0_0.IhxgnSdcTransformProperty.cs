/*
 * Describes a transform property as JSON: a required translation vector and rotation quaternion,
 * plus an optional scale.
 */
using Newtonsoft.Json;
using BelleZa.SdcSchema.lanrefen.generated;
using BelleZa.SdcSchema.lanrefen.mt.v1_0_0;
using BelleZa.SdcSchema.lanrefen.utility;
using BelleZa.SdcSchema.lanrefen.sg.v1_0_0;


namespace BelleZa.SdcSchema.lanrefen.sg.v1_0_0
{
    [JsonObject]
    public partial interface ISdcTransformProperty : ISdcTransformBaseProperty, ISdcSerializable
    {
        [JsonProperty("translate", Required = Required.Always)]
        ISdcVector3 Translate {get; set;}


        [JsonProperty("rotate", Required = Required.Always)]
        ISdcQuaternion Rotate {get; set;}


        /// <summary>
        /// A null scale is left out of the written JSON instead of being written as null.
        /// </summary>
        [JsonProperty("scale", NullValueHandling = NullValueHandling.Ignore)]
        ISdcVector3 Scale {get; set;}


    }


}
