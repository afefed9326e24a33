/*
 * Carries the validation info of an error to resolve.
 */
using LanreFen.BlueFire.Core.Services.Validation;
using Newtonsoft.Json;

namespace BlueFire.Communication.Messaging.Services.Validation
{
    [System.Serializable]
    public class ResolveErrorEvent : ValidationEvent
    {
        /// <summary>
        /// Json.NET fills the get-only Info through this constructor.
        /// </summary>
        [JsonConstructor]
        public ResolveErrorEvent( ValidationInfo info )
        {
            this.Info = info;
        }

        [JsonProperty]
        public ValidationInfo Info { get; }
    }
}
