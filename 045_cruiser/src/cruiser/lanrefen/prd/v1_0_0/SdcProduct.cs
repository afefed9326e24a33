/*
 * A product is a string-keyed set of manifests. Copying it, directly or through Clone, yields a
 * new map over the same SdcManifest objects. The reference type carries the PRODUCT type string.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using cruiser.lanrefen.ws.v1_0_0;
using Newtonsoft.Json;

namespace cruiser.lanrefen.prd.v1_0_0
{
    [JsonObject]
    public class SdcProduct : cruiser.generated.SdcBase
    {
        [JsonProperty("manifests")]
        public Dictionary<string,SdcManifest> Manifests = new Dictionary<string,SdcManifest>();

        public SdcProduct() : base() { }

        public SdcProduct(SdcProduct source)
        : base(source) {
                // Only the key-to-manifest map is duplicated; SdcManifest.Clone is not called, so
                // a manifest changed through the copy is changed in the source too.
                Manifests = source.Manifests.ToDictionary(entry => entry.Key, entry => entry.Value);
        }

        public virtual object Clone() { return new SdcProduct(this); }

        protected override string SdcJsonType { get { return "cruiser.lanrefen.prd:Product-1.0.0"; } }
    }

    public class SdcProductRef : cruiser.generated.SdcRef
    {
        public static new SdcProductRef Empty = new SdcProductRef(Guid.Empty);

        public SdcProductRef(SdcProductRef source) : base(source) { }

        public SdcProductRef(string source) : base(source) { }

        public SdcProductRef() : base("PRODUCT", Guid.NewGuid()) {}

        public SdcProductRef(cruiser.generated.SdcRef source) : base(source) { }

        public SdcProductRef(Guid source) : base("PRODUCT", source) {
        }
    }
}
