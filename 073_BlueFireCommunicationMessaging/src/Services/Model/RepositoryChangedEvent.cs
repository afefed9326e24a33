/*
 * Data-free notice that the repository has changed.
 */
using LanreFen.BlueFire.Core.ServiceBase.Events;

namespace BlueFire.Communication.Messaging.Services.Model
{
    public class RepositoryChangedEvent : ServiceEvent
    {
        public RepositoryChangedEvent() { }
    }
}
