/*
 * Reports a single newly created point, which can still be replaced through its setter.
 */
using System;
using LanreFen.BlueFire.Core.Math;
using LanreFen.BlueFire.Core.ServiceBase.Events;
using Newtonsoft.Json;

namespace BlueFire.Communication.Messaging.Services.ImportExport
{
    [Serializable]
    public class PointCreatedEvent : ServiceEvent
    {
        public PointCreatedEvent(Point point)
        {
            Point = point;
        }

        public Point Point { get; set; }
    }
}
