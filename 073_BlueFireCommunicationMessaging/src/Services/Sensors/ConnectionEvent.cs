/*
 * Reports connection state for a sensor and the tracker along with any error text.
 */
namespace BlueFire.Communication.Messaging.Services.Sensors
{
    [System.Serializable]
    public class ConnectionEvent : SensorEvent
    {
        public bool IsConnected { get; set; }
        public bool IsTrackerConnected { get; set; }
        public string ErrorMsg { get; set; }

        public override string ToString()
        {
            // Booleans print as True or False and a null ErrorMsg prints as nothing after the
            // colon.
            return $"T-Scan Connection TCollect IsConnected:{IsConnected},  IsTrackerConnected:{IsTrackerConnected}, Error Message:{ErrorMsg}";
        }
    }
}
