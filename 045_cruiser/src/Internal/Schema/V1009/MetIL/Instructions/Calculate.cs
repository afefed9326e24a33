/*
 * Newtonsoft-serialized instruction carrying a required Script plus optional bucket ids, features,
 * an inverse nominal matrix and input and output transform references. Null optional fields are
 * left out of the JSON. On read, a missing or null Script fails, while missing transform fields
 * keep their defaults: an empty list and MetILTransformRef.Empty.
 */
using System.Collections.Generic;
using cruiser.lanrefen.mt.v1_0_0;
using Newtonsoft.Json;

namespace Internal.Schema.V1009.MetIL.Instructions
{
    [JsonConverter(typeof(PolymorphicJsonConverter<MetILInstruction>))]
    public class Calculate : MetILInstruction
    {
        [JsonProperty(NullValueHandling = NullValueHandling.Ignore)]
        public string[] BucketIds;

        [JsonProperty(NullValueHandling = NullValueHandling.Ignore)]
        public string[] Features;

        [JsonProperty] [JsonRequired] public string Script;

        [JsonProperty(NullValueHandling = NullValueHandling.Ignore)]
        public SdcMatrix4 InverseNominal;

        [JsonProperty(NullValueHandling = NullValueHandling.Ignore)]
        public List<MetILTransformRef> InputMetILTransformRefs = new();

        [JsonProperty(NullValueHandling = NullValueHandling.Ignore)]
        public MetILTransformRef OutputMetILTransformRef = MetILTransformRef.Empty;
    }
}
