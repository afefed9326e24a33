/*
 * A business entity that collects a manifest's parts, assemblies, derived-from records and other
 * business entities, each in its own string-keyed map serialized under its JSON name. The copy
 * constructor, and Clone through it, duplicate all four maps. A matching reference type carries
 * the MANIFEST type string.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using cruiser.lanrefen.ws.v1_0_0;
using Newtonsoft.Json;

namespace cruiser.lanrefen.prd.v1_0_0
{
    [JsonObject]
    public class SdcManifest : SdcBusinessEntity
    {
        [JsonProperty("parts")]
        public Dictionary<string,SdcPart> Parts = new Dictionary<string,SdcPart>();

        [JsonProperty("assemblies")]
        public Dictionary<string,SdcAssembly> Assemblies = new Dictionary<string,SdcAssembly>();

        [JsonProperty("derived")]
        public Dictionary<string,SdcDerivedFrom> Derived = new Dictionary<string,SdcDerivedFrom>();

        [JsonProperty("businessEntities")]
        public Dictionary<string,SdcBusinessEntityAbstract> BusinessEntities = new Dictionary<string,SdcBusinessEntityAbstract>();

        public SdcManifest() : base() { }

        public SdcManifest(SdcManifest source)
        : base(source) {
                // Each map is rebuilt with ToDictionary, so entries can be added to or removed
                // from the copy independently. The SdcPart, SdcAssembly and other values are still
                // the same objects as in the source.
                Parts = source.Parts.ToDictionary(entry => entry.Key, entry => entry.Value);
                Assemblies = source.Assemblies.ToDictionary(entry => entry.Key, entry => entry.Value);
                Derived = source.Derived.ToDictionary(entry => entry.Key, entry => entry.Value);
                BusinessEntities = source.BusinessEntities.ToDictionary(entry => entry.Key, entry => entry.Value);
        }

        /// <summary>
        /// Clone returns object, so callers cast the result back to SdcManifest.
        /// </summary>
        public override object Clone() { return new SdcManifest(this); }

        protected override string SdcJsonType { get { return "cruiser.lanrefen.prd:Manifest-1.0.0"; } }
    }

    public class SdcManifestRef : SdcBusinessEntityRef
    {
        public static new SdcManifestRef Empty = new SdcManifestRef(Guid.Empty);

        public SdcManifestRef(SdcManifestRef source) : base(source) { }

        public SdcManifestRef(string source) : base(source) { }

        public SdcManifestRef() : base("MANIFEST", Guid.NewGuid()) {}

        public SdcManifestRef(SdcBusinessEntityRef source) : base(source) { }
        public SdcManifestRef(SdcBusinessEntityAbstractRef source) : base(source) { }

        public SdcManifestRef(cruiser.generated.SdcRef source) : base(source) { }

        public SdcManifestRef(Guid source) : base("MANIFEST", source) {
        }
    }
}
