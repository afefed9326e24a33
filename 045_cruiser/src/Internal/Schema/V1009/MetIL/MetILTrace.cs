/*
 * One trace log entry with message, source, timestamp, level and free-form key/value data.
 */
using cruiser.lanrefen.st.v1_0_0;

namespace Internal.Schema.V1009.MetIL
{
    public class MetILTrace
    {
        public string InnerMessage;
        public TraceLevels TraceLevel;

        public string Message { get; init; }
        public string Source { get; init; }
        public SdcTimestamp Timestamp { get; init; } = new();

        public readonly Dictionary<string, string> Data = new();

        /// <summary>
        /// Numbered from Error as 0 up to Success as 3.
        /// </summary>
        public enum TraceLevels
        {
            Error = 0,
            Warning = 1,
            Info = 2,
            Success = 3
        }
    }
}
