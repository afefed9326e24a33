/*
 * Names a sensor and the keys its feature associations change to.
 */
using System.Collections.Generic;
using System.Linq;
using LanreFen.BlueFire.Core.Data;
using Newtonsoft.Json;

namespace BlueFire.Communication.Messaging.Services.Sensors
{
    /// <summary>
    /// Message to change feature associations
    /// </summary>
    [System.Serializable]
    public class FeatureAssociationsChangedEvent : ServiceEvent
    {
        /// <summary>
        /// Json.NET path: Sensor and Associations are filled by their setters, and Associations
        /// stays null if absent.
        /// </summary>
        [JsonConstructor]
        public FeatureAssociationsChangedEvent() { }

        /// <summary>
        /// params copies the keys into a new list; no keys gives an empty list rather than null.
        /// </summary>
        public FeatureAssociationsChangedEvent( BfKey sensor, params BfKey[] toAssociateWith )
        {
            Sensor = sensor;
            Associations = toAssociateWith.ToList();
        }

        public BfKey Sensor { get; set; }

        public List<BfKey> Associations { get; set; }
    }
}
