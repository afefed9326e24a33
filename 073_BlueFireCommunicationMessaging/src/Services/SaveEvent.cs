/*
 * Carries the file name for a save request. Only the service visitor Accept is overridden, so a
 * watchdog visitor sees this as a plain ServiceEvent.
 */
using BlueFire.Communication.Interfaces;
using Newtonsoft.Json;

namespace BlueFire.Communication.Messaging.Services
{
    [System.Serializable]
    public class SaveEvent : ServiceEvent
    {
        [JsonConstructor]
        public SaveEvent( string fileName )
        {
            FileName = fileName;
        }

        [JsonProperty]
        public string FileName { get; }

        public override void Accept( IServiceEventVisitor visitor )
        {
            visitor.Visit( this );
        }

        public override string ToString()
        {
            // Example: FileName "p.bf" gives [SERVICEEVENT]:, tab, "SaveEvent", tab, then File:
            // "p.bf"; a null name prints as File: "".
            return "[SERVICEEVENT]:\t\"" + GetType().Name + "\"\t File: \"" + FileName + "\"";
        }
    }
}
