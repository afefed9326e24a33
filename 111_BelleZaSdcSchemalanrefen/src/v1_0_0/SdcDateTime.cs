/*
 * Keeps a moment as milliseconds since the Unix epoch in a double, written to JSON as
 * "timestampMs". A new instance takes the current UTC time. The DateTime constructor converts a
 * given time in, and AsDateTime converts back out.
 */
#pragma warning disable CS8602 // Dereference of a possibly null reference.
#pragma warning disable CS8603 // Possible null return if it is not a reference type.
#pragma warning disable CS8600 // Converting null literal or possible null value to non-nullable type.
#pragma warning disable CS8604 // Possible null reference argument for parameter 'path'.
using Newtonsoft.Json;

namespace BelleZa.SdcSchema.lanrefen.v1_0_0
{
    [Newtonsoft.Json.JsonObjectAttribute()]
    public class SdcDateTime :
            ISdcDateTime,
            BelleZa.SdcSchema.lanrefen.generated.ISdcSerializable,
            System.ICloneable
    {
        [Newtonsoft.Json.JsonIgnoreAttribute]
        public const string SdcStaticJsonType = "lanrefen:DateTime-1.0.0";

        [Newtonsoft.Json.JsonIgnoreAttribute]
        public const string SdcBareTypeName = "DateTime";

        public SdcDateTime()
        {
            this.Initialize();
        }

        private void Initialize() => this.TimestampMs = DateTimeOffset.UtcNow.ToUnixTimeMilliseconds();

        /// <summary>
        /// Clone method
        /// </summary>
        public virtual object Clone()
        {
            // The object initializer runs the parameterless constructor first, which reads the
            // clock, and then overwrites TimestampMs with the copied value.
            return new SdcDateTime
            {
                TimestampMs = this.TimestampMs,
            };
        }

        [Newtonsoft.Json.JsonPropertyAttribute("timestampMs", Required=Newtonsoft.Json.Required.Always)]
        public double TimestampMs { get; set; }

        [Newtonsoft.Json.JsonIgnoreAttribute]
        public string SdcJsonType => SdcStaticJsonType;

        public SdcDateTime(DateTime datetime)
        {
            // The cast to DateTimeOffset uses offset zero for a Utc value and the local zone
            // offset for Local or Unspecified ones. Any part below one millisecond is dropped.
            this.TimestampMs = ((DateTimeOffset)datetime).ToUnixTimeMilliseconds();
        }

        /// <summary>
        /// The long cast drops any fraction, so 1500.7 gives 1500 ms, which is 1.5 seconds after
        /// the epoch, returned as a Utc DateTime.
        /// </summary>
        [Newtonsoft.Json.JsonIgnoreAttribute]
        public DateTime AsDateTime => DateTimeOffset.FromUnixTimeMilliseconds((long)this.TimestampMs).UtcDateTime;
    }
}
