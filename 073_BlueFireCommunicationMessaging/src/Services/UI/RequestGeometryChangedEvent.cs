/*
 * Carries the geometry type requested for a change.
 */
using BlueFire.Core.Data.Features;
using Newtonsoft.Json;

namespace BlueFire.Communication.Messaging.Services.UI
{
    public class RequestGeometryChangedEvent : ServiceEvent
    {
        public RequestGeometryChangedEvent( GeometryType geometryType )
        {
            GeometryType = geometryType;
        }

        public GeometryType GeometryType { get; set; }
    }
}
