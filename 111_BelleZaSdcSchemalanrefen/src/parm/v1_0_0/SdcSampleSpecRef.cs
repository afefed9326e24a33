using System;
using BelleZa.SdcSchema.lanrefen.generated;
using BelleZa.SdcSchema.lanrefen.prd.v1_0_0;
using BelleZa.SdcSchema.lanrefen.rt.v1_0_0;
using Newtonsoft.Json;

namespace BelleZa.SdcSchema.lanrefen.parm.v1_0_0
{
    /**
     * A reference within a sample plan to some shared sample spec. A SampleSpecRef
     * can be deconstructed back into the SampleSpec it has named, or to another SDC
     * element. A SampleSpec must have something that can be reached from itself directly
     * or indirectly, via its Definition, that is not a SampleSpecRef.  Another way to
     * think about a SampleSpecRef is as a deferred reference to the actual SampleSpec it
     * references.
     */
    [JsonObject]
    public class SdcSampleSpecRef : ISdcSampleSpecRef
    {
        /// <summary>
        /// JSON type tag. Stored data depends on this exact text.
        /// </summary>
        [JsonIgnore] public const string SdcStaticJsonType = "lanrefen.parm:SampleSpecRef-1.0.0";
        [JsonIgnore] public const string SdcBareTypeName = "SampleSpecRef";

        /// <summary>
        /// Holds only the identifier of the shared spec. Resolving it to the spec happens
        /// elsewhere.
        /// </summary>
        [JsonProperty(Required = Required.Always, PropertyName = "reference")]
        public SdcSampleSpec__Ref Reference { get; set; } = SdcSampleSpec__Ref.Empty;

        [JsonProperty(Required = Required.Always, PropertyName = "name")]
        public string Name { get; set; } = "";


        public SdcSampleSpecRef() : base()
        {
        }

        /// Shallow clone
        virtual public Object Clone()
        {
            // shallow in all ways
            return new SdcSampleSpecRef
            {
                Reference = Reference, Name = Name
            };
        }

        [JsonIgnore]
        public string SdcJsonType => SdcStaticJsonType;
    }
}
