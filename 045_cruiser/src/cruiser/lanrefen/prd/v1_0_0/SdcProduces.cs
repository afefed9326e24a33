/*
 * Links a component, by reference, to a string-keyed set of business-entity attributes, and can be
 * copied or cloned. The reference type fixes the type string PRODUCES.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using cruiser.lanrefen.ws.v1_0_0;
using Newtonsoft.Json;

namespace cruiser.lanrefen.prd.v1_0_0
{
    [JsonObject]
    public class SdcProduces : cruiser.generated.SdcBase
    {
        [JsonProperty("componentRef")]
        public SdcComponentRef ComponentRef = new SdcComponentRef();

        [JsonProperty("attributes")]
        public Dictionary<string,SdcBusinessEntityAbstract> Attributes = new Dictionary<string,SdcBusinessEntityAbstract>();

        public SdcProduces() : base() { }

        public SdcProduces(SdcProduces source)
        : base(source) {
                // The component reference object itself is shared with the source rather than
                // copied, while the attribute map is rebuilt over the same entity values.
                ComponentRef = source.ComponentRef;
                Attributes = source.Attributes.ToDictionary(entry => entry.Key, entry => entry.Value);
        }

        public virtual object Clone() { return new SdcProduces(this); }

        protected override string SdcJsonType { get { return "cruiser.lanrefen.prd:Produces-1.0.0"; } }
    }

    public class SdcProducesRef : cruiser.generated.SdcRef
    {
        public static new SdcProducesRef Empty = new SdcProducesRef(Guid.Empty);

        public SdcProducesRef(SdcProducesRef source) : base(source) { }

        public SdcProducesRef(string source) : base(source) { }

        public SdcProducesRef() : base("PRODUCES", Guid.NewGuid()) {}

        public SdcProducesRef(cruiser.generated.SdcRef source) : base(source) { }

        public SdcProducesRef(Guid source) : base("PRODUCES", source) {
        }
    }
}
