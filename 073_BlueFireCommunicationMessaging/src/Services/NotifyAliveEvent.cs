/*
 * Carries no data; the event's type alone is the message, dispatched through ServiceEvent's base
 * Accept overloads.
 */
using BlueFire.Communication.Interfaces;

namespace BlueFire.Communication.Messaging.Services
{
    [System.Serializable]
    public class NotifyAliveEvent : ServiceEvent
    {
    }
}
