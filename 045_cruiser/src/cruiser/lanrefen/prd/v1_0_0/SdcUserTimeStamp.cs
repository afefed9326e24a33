/*
 * Records a user name and a numeric timestamp as a serializable pair, with a copy constructor and
 * Clone that duplicate both fields, plus a reference type for it.
 */
using System;
using Newtonsoft.Json;

namespace cruiser.lanrefen.prd.v1_0_0
{
    [JsonObject]
    public class SdcUserTimeStamp : cruiser.generated.SdcBase
    {
        [JsonProperty("timestamp")]
        public long Timestamp;

        [JsonProperty("user")]
        public string User = "";

        public SdcUserTimeStamp() : base() { }

        public SdcUserTimeStamp(SdcUserTimeStamp source)
        : base(source) {
                User = source.User;
                Timestamp = source.Timestamp;
        }

        public virtual object Clone() { return new SdcUserTimeStamp(this); }

        protected override string SdcJsonType { get { return "cruiser.lanrefen.prd:UserTimeStamp-1.0.0"; } }
    }

    public class SdcUserTimeStampRef : cruiser.generated.SdcRef
    {
        public static new SdcUserTimeStampRef Empty = new SdcUserTimeStampRef(Guid.Empty);

        public SdcUserTimeStampRef(SdcUserTimeStampRef source) : base(source) { }

        public SdcUserTimeStampRef(string source) : base(source) { }

        public SdcUserTimeStampRef() : base("USERTIMESTAMP", Guid.NewGuid()) {}

        public SdcUserTimeStampRef(cruiser.generated.SdcRef source) : base(source) { }

        public SdcUserTimeStampRef(Guid source) : base("USERTIMESTAMP", source) {
        }
    }
}
