/*
 * Sets up a drag plane from three points: the selection point, the eye position and the look-at
 * target.
 */
using LanreFen.BlueFire.Core.ServiceBase.Events;
using LanreFen.BlueFire.Core.Math;
using Newtonsoft.Json;

namespace BlueFire.Communication.Messaging.Services.Dragging
{
    [System.Serializable]
   public class InitializeDragPlaneEvent : ServiceEvent
   {
        /// <summary>
        /// The points are stored as given; nothing here checks that they differ or lie apart.
        /// </summary>
        [JsonConstructor]
        public InitializeDragPlaneEvent(Point selectionPoint, Point eyePosition, Point lookAtTarget)
        {
            SelectionPoint = selectionPoint;
            EyePosition = eyePosition;
            LookAtTarget = lookAtTarget;
        }

        public Point SelectionPoint { get; set; }
    
        public Point EyePosition {  get; set; }
    
        public Point LookAtTarget { get; set; }
    }
}
