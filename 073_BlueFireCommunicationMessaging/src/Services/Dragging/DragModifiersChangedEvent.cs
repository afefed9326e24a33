/*
 * Broadcasts the current snap and copy drag modifiers; both are false until set.
 */
using LanreFen.BlueFire.Core.ServiceBase.Events;

namespace BlueFire.Communication.Messaging.Services.Dragging
{
    [System.Serializable]
   public class DragModifiersChangedEvent : ServiceEvent, IDragModifiers
   {
      public bool DragSnap { get; set; }
      public bool DragCopy { get; set; }

      public DragModifiersChangedEvent() { }
   }
}
