/*
 * Common ValidationEvent base that adds nothing to ServiceEvent.
 */
using BlueFire.Communication.Messaging.Data;
using Newtonsoft.Json;

namespace BlueFire.Communication.Messaging.Services.Validation
{
    [System.Serializable]
    public class ValidationEvent : ServiceEvent
    {
    }
}
