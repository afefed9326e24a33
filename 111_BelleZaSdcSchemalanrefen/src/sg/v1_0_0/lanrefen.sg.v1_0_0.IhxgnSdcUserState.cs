/*
 * Records one participant's view state: the user they follow, a reference to their camera node and
 * the global model state, all three required in JSON.
 */
using Newtonsoft.Json;
using BelleZa.SdcSchema.lanrefen.generated;
using BelleZa.SdcSchema.lanrefen.utility;
using BelleZa.SdcSchema.lanrefen.sg.v1_0_0;


namespace BelleZa.SdcSchema.lanrefen.sg.v1_0_0
{
    [JsonObject]
    public partial interface ISdcUserState : ISdcSerializable
    {
        [JsonProperty("followUser", Required = Required.Always)]
        string FollowUser {get; set;}


        [JsonProperty("camera", Required = Required.Always)]
        SdcCameraNode__Ref Camera {get; set;}


        [JsonProperty("globalModelState", Required = Required.Always)]
        ISdcGlobalModelState GlobalModelState {get; set;}


    }


}
