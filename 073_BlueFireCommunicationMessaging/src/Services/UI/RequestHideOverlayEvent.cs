/*
 * Carries no data; its type alone asks to hide the overlay.
 */
namespace BlueFire.Communication.Messaging.Services.UI
{
    [System.Serializable]
    public class RequestHideOverlayEvent : ServiceEvent
    {
    }
}
