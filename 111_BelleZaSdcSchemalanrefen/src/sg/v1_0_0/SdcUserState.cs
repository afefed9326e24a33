/*
 * Per-user view state: the followed user, a camera node reference and a global model state, each
 * serialized under a required camelCase key.
 */
using BelleZa.SdcSchema.lanrefen.generated;
using Newtonsoft.Json;
namespace BelleZa.SdcSchema.lanrefen.sg.v1_0_0{

    [JsonObject()]
    public class SdcUserState : ISdcUserState
    {
        [JsonIgnore()]
        public const string SdcStaticJsonType = "lanrefen.sg:UserState-1.0.0";
        [JsonIgnore()]
        public const string SdcBareTypeName = "UserState";
        [JsonProperty("followUser")]
        [JsonRequired()]
        public string FollowUser { get; set; } = "";
        /// <summary>
        /// Defaults to the shared empty camera ref. Being a struct, it is copied by value on
        /// assignment.
        /// </summary>
        [JsonProperty("camera")]
        [JsonRequired()]
        public SdcCameraNode__Ref Camera { get; set; } = SdcCameraNode__Ref.Empty;
        [JsonProperty("globalModelState")]
        [JsonRequired()]
        public ISdcGlobalModelState GlobalModelState { get; set; } = new SdcGlobalModelState();
        public SdcUserState()
        {
        }
        /// <summary>
        /// Camera is a value-type ref, so plain assignment copies it. Only GlobalModelState needs
        /// Clone to make the copy deep.
        /// </summary>
        public virtual object Clone()
        {
            return new SdcUserState
            {
                FollowUser = this.FollowUser
                ,Camera = this.Camera
                ,GlobalModelState = (ISdcGlobalModelState)this.GlobalModelState.Clone()
            };

        }
        [JsonIgnore()]
        public string SdcJsonType 
        { 
            get 
            { 
                return SdcStaticJsonType;
            } 
        }  
    }

}
