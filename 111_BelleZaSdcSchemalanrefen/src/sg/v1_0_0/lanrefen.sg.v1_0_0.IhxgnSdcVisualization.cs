/*
 * Extends a workspace with a required scene, string-keyed maps of snapshots, participant user
 * states and manifest references, and a required user that everyone follows.
 */
using System.Collections.Generic;
using Newtonsoft.Json;
using BelleZa.SdcSchema.lanrefen.generated;
using BelleZa.SdcSchema.lanrefen.utility;
using BelleZa.SdcSchema.lanrefen.sg.v1_0_0;
using BelleZa.SdcSchema.lanrefen.ws.v1_0_0;
using BelleZa.SdcSchema.lanrefen.prd.v1_0_0;


namespace BelleZa.SdcSchema.lanrefen.sg.v1_0_0
{
    [JsonObject]
    public partial interface ISdcVisualization : ISdcWorkspace
    {
        [JsonProperty("scene", Required = Required.Always)]
        ISdcScene Scene {get; set;}


        [JsonProperty("snapshots", Required = Required.Default)]
        Dictionary<string, ISdcSnapshot> Snapshots {get; set;}


        /// <summary>
        /// A null map is accepted on read and is written as JSON null, because no null handling is
        /// set.
        /// </summary>
        [JsonProperty("participants", Required = Required.Default)]
        Dictionary<string, ISdcUserState> Participants {get; set;}


        [JsonProperty("allFollowUser", Required = Required.Always)]
        string AllFollowUser {get; set;}


        [JsonProperty("manifest", Required = Required.Default)]
        Dictionary<string, SdcManifest__Ref> Manifest {get; set;}


    }


}
