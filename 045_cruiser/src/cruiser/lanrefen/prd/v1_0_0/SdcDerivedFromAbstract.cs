/*
 * Abstract base for derived-from records, holding a string-keyed map of business-entity attributes
 * that subclasses such as the group form inherit. It is paired with a reference type that
 * identifies these records by a type string and a Guid.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using cruiser.lanrefen.prd.v1_0_0;
using Newtonsoft.Json;

namespace cruiser.lanrefen.prd.v1_0_0
{
    [JsonObject]
    public abstract class SdcDerivedFromAbstract : cruiser.generated.SdcBase
    {
        [JsonProperty("attributes")]
        public Dictionary<string,SdcBusinessEntityAbstract> Attributes = new Dictionary<string,SdcBusinessEntityAbstract>();

        public SdcDerivedFromAbstract() : base() { }

        public SdcDerivedFromAbstract(SdcDerivedFromAbstract source)
        : base(source) {
                // The copy gets its own dictionary, but the entity objects in it are shared with
                // the source, so editing an entity through one is seen through the other.
                Attributes = source.Attributes.ToDictionary(entry => entry.Key, entry => entry.Value);
        }

        public abstract object Clone();
        
        protected override string SdcJsonType { get { return "cruiser.lanrefen.prd:DerivedFromAbstract-1.0.0"; } }
    }

    public class SdcDerivedFromAbstractRef : cruiser.generated.SdcRef
    {
        public static new SdcDerivedFromAbstractRef Empty = new SdcDerivedFromAbstractRef("DERIVEDFROMABSTRACT",Guid.Empty);

        public SdcDerivedFromAbstractRef(SdcDerivedFromAbstractRef source) : base(source) { }

        public SdcDerivedFromAbstractRef(string source) : base(source) { }

        public SdcDerivedFromAbstractRef() : base("DERIVEDFROMABSTRACT", Guid.NewGuid()) {}

        public SdcDerivedFromAbstractRef(cruiser.generated.SdcRef source) : base(source) { }

        public SdcDerivedFromAbstractRef(string type, Guid source) : base(type,source) {
        }
    }
}
