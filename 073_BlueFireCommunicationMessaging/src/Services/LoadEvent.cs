/*
 * Carries a file name, process id and optional extra parameters for a load request. Both visitor
 * kinds get this typed as LoadEvent. ToString adds the extra parameters through a helper that
 * builds a comma-separated, brace-wrapped list.
 */
using System.Collections.Generic;
using System.Linq;
using System.Text;
using BlueFire.Communication.Interfaces;
using Newtonsoft.Json;

namespace BlueFire.Communication.Messaging.Services
{
    [System.Serializable]
    public class LoadEvent : ServiceEvent
    {
        /// <summary>
        /// Json.NET uses this constructor so the get-only properties can be filled; extraParameters
        /// may be omitted and then stays null.
        /// </summary>
        [JsonConstructor]
        public LoadEvent(string fileName, int processId, Dictionary<string, object> extraParameters = null)
        {
            FileName = fileName;
            ProcessId = processId;
            ExtraParameters = extraParameters;
        }

        /// <summary>
        /// Marks the get-only FileName for Json.NET serialization so it is written and can be fed
        /// back into the constructor.
        /// </summary>
        [JsonProperty]
        public string FileName { get; }

        public int ProcessId { get; }

        /// <summary>
        /// May be null; the ToString helper treats null and empty alike.
        /// </summary>
        public Dictionary<string, object> ExtraParameters { get; }

        public override void Accept( IServiceEventVisitor visitor )
        {
            visitor.Visit( this );
        }

        public override void Accept( IWatchdogServiceEventVisitor visitor )
        {
            visitor.Visit( this );
        }

        /// <summary>
        /// Example: FileName "a.bf", ProcessId 7, no extras gives [SERVICEEVENT]:, tab,
        /// "LoadEvent", tab, then File: "a.bf", ProcessId: 7, ExtraParameters: { }.
        /// </summary>
        public override string ToString()
        {
            return $"[SERVICEEVENT]:\t\"{this.GetType().Name}\"\t File: \"{FileName}\", ProcessId: {this.ProcessId}, {this.ToStringExtraParameters()}";
        }
        // Makes a pretty string for including all the extra parameters.
        private string ToStringExtraParameters()
        {
            // The opening brace and trailing space are written first, so every branch below only
            // has to close the list.
            StringBuilder parameters = new StringBuilder("ExtraParameters: { ");
            // Null and empty both fall to the else branch, giving "ExtraParameters: { }".
            if( ExtraParameters != null && ExtraParameters.Any() )
            {
                // Each entry prints through KeyValuePair's ToString as [key, value], so {a:1, b:2}
                // ends as { [a, 1], [b, 2] }.
                parameters.Append(ExtraParameters.First());
                // not using .first() in this call so that we may append a ',' charactor before each sub sequent extra parameter after.
                foreach (KeyValuePair<string, object> keyVal in ExtraParameters.Skip(1))
                {   
                    parameters.Append($", {keyVal}");
                }
                parameters.Append(" }");
            }
            else
            {
                parameters.Append("}");
            }
            
            return parameters.ToString();
        }
    }
}
