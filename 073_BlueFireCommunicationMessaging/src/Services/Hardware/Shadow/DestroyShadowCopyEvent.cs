/*
 * Asks for the shadow copy of the object with key ObjId to be destroyed; it pairs with the create
 * event.
 */
using LanreFen.BlueFire.Core.Data;
using LanreFen.BlueFire.Core.ServiceBase.Events;

namespace BlueFire.Communication.Messaging.Services.Hardware.Shadow
{
    [System.Serializable]
    public class DestroyShadowCopyEvent: ServiceEvent
    {

        public DestroyShadowCopyEvent(BfKey objId)
        {
            ObjId = objId;
        }
        
        public BfKey ObjId { get; set; }
        
    }
}
