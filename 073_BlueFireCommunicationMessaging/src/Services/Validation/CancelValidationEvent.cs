/*
 * Carries no data; its type alone asks to cancel validation.
 */
namespace BlueFire.Communication.Messaging.Services.Validation
{
    [System.Serializable]
    public class CancelValidationEvent : ValidationEvent
    {
    }
}
