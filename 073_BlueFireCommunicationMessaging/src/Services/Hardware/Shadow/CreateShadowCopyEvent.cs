/*
 * Asks for a shadow copy of the object with key ObjId to be created; the key is its only data.
 */
using LanreFen.BlueFire.Core.Data;
using LanreFen.BlueFire.Core.ServiceBase.Events;

namespace BlueFire.Communication.Messaging.Services.Hardware.Shadow
{
    [System.Serializable]
    public class CreateShadowCopyEvent: ServiceEvent
    {

        public CreateShadowCopyEvent(BfKey objId)
        {
            ObjId = objId;
        }

        public BfKey ObjId { get; set; }
    }
}
