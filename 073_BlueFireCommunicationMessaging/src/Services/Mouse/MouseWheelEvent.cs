/*
 * Reports a camera position with a mouse-wheel service event; the position goes through the JSON
 * constructor and can still be set afterwards.
 */
using Newtonsoft.Json;
using LanreFen.BlueFire.Core.Math;
using System;

namespace BlueFire.Communication.Messaging.Services.Mouse
{
    [Serializable]
    public class MouseWheelEvent : ServiceEvent
    {
        [JsonConstructor]
        public MouseWheelEvent(Point cameraPosition)
        {
            CameraPosition = cameraPosition;
        }

        public Point CameraPosition { get; set; }
    }
}
