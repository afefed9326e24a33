using System;
using LanreFen.BlueFire.Core.Data;
using Newtonsoft.Json;

namespace BlueFire.Communication.Messaging.Services.Business
{
    /// <summary>
    /// Each new request gets a new request id, so a reply can be matched to it; read back from JSON, it keeps its own.
    /// </summary>
    [Serializable]
    public class RequestActivateCalibration : BusinessEvent
    {
        [JsonConstructor]
        public RequestActivateCalibration([JsonProperty("ActOnItemId")] BfKey itemId, CalibrationAction action, Guid? requestId = null)
            : base(itemId, requestId ?? Guid.NewGuid())
        {
            this.Action = action;
        }

        public CalibrationAction Action { get; set; }
    }
}
