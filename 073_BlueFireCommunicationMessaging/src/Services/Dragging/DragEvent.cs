/*
 * Carries a drag point and the DragRestrictions that apply to it.
 */
using LanreFen.BlueFire.Core.ServiceBase.Events;
using LanreFen.BlueFire.Core.Math;
using Newtonsoft.Json;

namespace BlueFire.Communication.Messaging.Services.Dragging
{
    [System.Serializable]
   public class DragEvent : ServiceEvent
   {
       /// <summary>
       /// The parameter names match the properties, so the deserializer rebuilds both values
       /// through this constructor.
       /// </summary>
       [JsonConstructor]
       public DragEvent(Point dragPoint, DragRestrictions restrictions)
       {
            DragPoint = dragPoint;
            Restrictions = restrictions;
        }

        public Point DragPoint { get; set; }

        public DragRestrictions Restrictions { get; set; }
    }
}
