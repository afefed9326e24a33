// N.B. This code is auto-generated; do not hand edit
#pragma warning disable 0105
using cruiser.generated;
using cruiser.lanrefen.mg.v1_0_0;
using cruiser.lanrefen.mt.v1_0_0;
using cruiser.lanrefen.prd.v1_0_0;
using cruiser.lanrefen.rt.v1_0_0;
using cruiser.lanrefen.st.v1_0_0;
using Internal.Schema.V1009.Exceptions;
using Newtonsoft.Json;
using System;
using System.Diagnostics.CodeAnalysis;
using System.Dynamic;

namespace cruiser.lanrefen.st.v1_0_0
{
    [JsonObject]
    public partial class SdcTimestamp : SdcBase
    {
        /// <summary>
        /// Holds whole seconds since the Unix epoch in UTC; any fraction of a second is dropped
        /// when a value is stored.
        /// </summary>
        [JsonProperty("timestamp")]
        public long Timestamp;

        /// <summary>
        /// new DateTimeOffset follows the DateTime's Kind: a Utc value gets offset zero, while
        /// Local or Unspecified values get the machine's local offset. The same wall-clock reading
        /// can therefore store different numbers. Example: a Utc DateTime 1.5 seconds after the
        /// epoch stores 1.
        /// </summary>
        public SdcTimestamp(DateTime datetime)
        {
            Timestamp = new DateTimeOffset(datetime).ToUnixTimeSeconds();
        }

        [JsonIgnore]
        public DateTimeOffset AsDateTime
        {
            get
            {
                // FromUnixTimeSeconds returns offset zero, so the result is in UTC whatever Kind
                // was used to build the value. It throws ArgumentOutOfRangeException if Timestamp
                // is outside the DateTimeOffset range.
                return DateTimeOffset.FromUnixTimeSeconds(Timestamp);
            }
        }

        /// <summary>
        /// Json.NET builds the object through this public parameterless constructor, so JSON
        /// without "timestamp" leaves the value at the moment of deserialization.
        /// </summary>
        public SdcTimestamp()
        {
            Initialize();
        }
        public SdcTimestamp(SdcTimestamp source)
            : base(source)
        {
            Timestamp = source.Timestamp;
        }

        private void Initialize()
        {
            // DateTime.UtcNow has Kind Utc, so the offset is zero and the local time zone does not
            // change the stored value.
            Timestamp = new DateTimeOffset(DateTime.UtcNow).ToUnixTimeSeconds();
        }

        public virtual object Clone()
        {
            // The copy constructor copies the seconds value, so the new object is independent of
            // this one.
            return new SdcTimestamp(this);
        }


        protected override string SdcJsonType
        {
            get { return "cruiser.lanrefen.st:Timestamp-1.0.0"; }
        }
    }
}
