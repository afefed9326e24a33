/*
 * Business entity whose identity ref is serialized under "_id" and starts as a new
 * "MOTIONPROPERTIES" ref with a fresh Guid. The copy constructor and Clone reuse the source's ref,
 * and Ref exposes it without writing it twice.
 */
using cruiser.generated;
using cruiser.lanrefen.prd.v1_0_0;
using Newtonsoft.Json;
using System;

namespace Internal.Schema.V1009
{

    public class MotionProperties : SdcBusinessEntity, IRefable
    {
        [JsonProperty("_id")]
        public SdcBusinessEntityRef MotionPropertiesRef { get; set; } = new SdcBusinessEntityRef("MOTIONPROPERTIES", Guid.NewGuid());

        public MotionProperties()
        {
        }

        public MotionProperties(MotionProperties other)
            : base(other)
        {
            MotionPropertiesRef = other.MotionPropertiesRef;
        }

        public override object Clone() => new MotionProperties(this);

        [JsonIgnore]
        public SdcRef Ref => MotionPropertiesRef;

    }


}
