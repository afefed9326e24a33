/*
 * Names a sensor and the keys its measurements are to be associated with, plus a flag for clearing
 * data.
 */
using System.Collections.Generic;
using System.Linq;
using LanreFen.BlueFire.Core.Data;
using Newtonsoft.Json;

namespace BlueFire.Communication.Messaging.Services.Sensors
{
    [System.Serializable]
    public class AssociateMeasurementsEvent : ServiceEvent
    {
        /// <summary>
        /// Json.NET path: Associations stays null until the deserializer sets it.
        /// </summary>
        [JsonConstructor]
        public AssociateMeasurementsEvent() { }

        /// <summary>
        /// params copies the keys into a new list; calling with no keys gives an empty list, not
        /// null.
        /// </summary>
        public AssociateMeasurementsEvent( BfKey sensor, params BfKey[] toAssociateWith )
        {
            Sensor = sensor;
            Associations = toAssociateWith.ToList();
        }

        public BfKey Sensor { get; set; }

        public List<BfKey> Associations { get; set; }

        /// <summary>
        /// Only set through the property; both constructors leave it false.
        /// </summary>
        public bool ClearData { get; set; }
    }
}
