using System;
using LanreFen.BlueFire.Core.Data;
using Newtonsoft.Json;

namespace BlueFire.Communication.Messaging.Services.Business
{
    /// <summary>
    /// Each instance gets a new request id, so a reply can be matched to it.
    /// </summary>
    [Serializable]
    public class RequestActivateCalibration : BusinessEvent
    {
        [JsonConstructor]
        public RequestActivateCalibration([JsonProperty("ActOnItemId")] BfKey itemId, CalibrationAction action)
            : base(itemId, Guid.NewGuid())
        {
            this.Action = action;
        }

        public CalibrationAction Action { get; set; }
    }
}
