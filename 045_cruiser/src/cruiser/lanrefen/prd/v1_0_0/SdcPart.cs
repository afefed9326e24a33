/*
 * Abstract part, a kind of component that adds no data of its own and only overrides its schema
 * type string; its reference type uses PART as the default type string.
 */
using System;
using cruiser.lanrefen.prd.v1_0_0;
using cruiser.lanrefen.ws.v1_0_0;
using Newtonsoft.Json;

namespace cruiser.lanrefen.prd.v1_0_0
{
    [JsonObject]
    public abstract class SdcPart : SdcComponent
    {
        public SdcPart() : base() { }

        public SdcPart(SdcPart source)
        : base(source) {
        }

        protected override string SdcJsonType { get { return "cruiser.lanrefen.prd:Part-1.0.0"; } }
    }

    public class SdcPartRef : SdcComponentRef
    {
        public static new SdcPartRef Empty = new SdcPartRef("PART",Guid.Empty);

        public SdcPartRef(SdcPartRef source) : base(source) { }

        public SdcPartRef(string source) : base(source) { }

        public SdcPartRef() : base("PART", Guid.NewGuid()) {}

        public SdcPartRef(SdcComponentRef source) : base(source) { }

        public SdcPartRef(cruiser.generated.SdcRef source) : base(source) { }

        /// <summary>
        /// Lets a caller supply a type string other than PART; Empty uses it with PART and
        /// Guid.Empty.
        /// </summary>
        public SdcPartRef(string type, Guid source) : base(type,source) {
        }
    }

}
