/*
 * Reference type for derived-from records, pinning the type string DERIVEDFROM; the parameterless
 * constructor draws a fresh Guid on each call, while Empty pairs that type with Guid.Empty.
 */
using System;
using cruiser.lanrefen.prd.v1_0_0;
using Newtonsoft.Json;

namespace cruiser.lanrefen.prd.v1_0_0
{
    public class SdcDerivedFromRef : SdcDerivedFromAbstractRef
    {
        public static new SdcDerivedFromRef Empty = new SdcDerivedFromRef(Guid.Empty);

        public SdcDerivedFromRef(SdcDerivedFromRef source) : base(source) { }

        public SdcDerivedFromRef(string source) : base(source) { }

        public SdcDerivedFromRef() : base("DERIVEDFROM", Guid.NewGuid()) {}

        public SdcDerivedFromRef(SdcDerivedFromAbstractRef source) : base(source) { }

        public SdcDerivedFromRef(cruiser.generated.SdcRef source) : base(source) { }

        public SdcDerivedFromRef(Guid source) : base("DERIVEDFROM", source) {
        }
    }
}
