/*
 * Shows or hides the shadow copy of the object with key ObjId, as IsVisible says.
 */
using LanreFen.BlueFire.Core.Data;
using LanreFen.BlueFire.Core.ServiceBase.Events;

namespace BlueFire.Communication.Messaging.Services.Hardware.Shadow
{
    [System.Serializable]
    public class ChangeShadowVisibilityEvent: ServiceEvent
    {
        public ChangeShadowVisibilityEvent(BfKey objId, bool isVisible)
        {
            ObjId = objId;
            IsVisible = isVisible;
        }

        public BfKey ObjId { get; set; }
        public bool IsVisible { get; set; }
    }
}
