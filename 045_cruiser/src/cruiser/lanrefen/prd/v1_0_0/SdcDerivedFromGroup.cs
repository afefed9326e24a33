/*
 * A derived-from record that groups other derived-from records. Because the list holds the
 * abstract type, a group can contain further groups as well as leaf entries. Its reference type
 * fixes the type string to DERIVEDFROMGROUP and can be built from a broader reference.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using cruiser.lanrefen.prd.v1_0_0;
using Newtonsoft.Json;

namespace cruiser.lanrefen.prd.v1_0_0
{
    [JsonObject]
    public class SdcDerivedFromGroup : SdcDerivedFromAbstract
    {
        [JsonProperty("derivedFrom")]
        public List<SdcDerivedFromAbstract> DerivedFrom = new List<SdcDerivedFromAbstract>();

        public SdcDerivedFromGroup() : base() { }

        public SdcDerivedFromGroup(SdcDerivedFromGroup source)
        : base(source) {
                // ToList makes a new list over the same child objects. Adding or removing children
                // on the copy leaves the source alone, but edits to a child are shared.
                DerivedFrom = source.DerivedFrom.ToList();
        }

        public override object Clone() { return new SdcDerivedFromGroup(this); }

        protected override string SdcJsonType { get { return "cruiser.lanrefen.prd:DerivedFromGroup-1.0.0"; } }
    }

    public class SdcDerivedFromGroupRef : SdcDerivedFromAbstractRef
    {
        public static new SdcDerivedFromGroupRef Empty = new SdcDerivedFromGroupRef(Guid.Empty);

        public SdcDerivedFromGroupRef(SdcDerivedFromGroupRef source) : base(source) { }

        public SdcDerivedFromGroupRef(string source) : base(source) { }

        public SdcDerivedFromGroupRef() : base("DERIVEDFROMGROUP", Guid.NewGuid()) {}

        public SdcDerivedFromGroupRef(SdcDerivedFromAbstractRef source) : base(source) { }

        public SdcDerivedFromGroupRef(cruiser.generated.SdcRef source) : base(source) { }

        public SdcDerivedFromGroupRef(Guid source) : base("DERIVEDFROMGROUP", source) {
        }
    }
}
