/*
 * Maps string keys to index objects of any ISdcIndexAbstract kind, serialized under "index". Clone
 * builds a new dictionary over the same entries.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using Newtonsoft.Json;

namespace BelleZa.SdcSchema.lanrefen.rt.v1_0_0
{
    /// ## JSON Sample
    /// <code>{
    ///    "index": {
    ///        "string": {
    ///            "start": 0,
    ///            "end": 0,
    ///            "step": 0
    ///        }
    ///    }
    /// }</code>
    ///
    [Newtonsoft.Json.JsonObject]
    public class SdcIndexCompartmented 
        : BelleZa.SdcSchema.lanrefen.rt.v1_0_0.ISdcIndexCompartmented
    {
        [Newtonsoft.Json.JsonIgnore]
        new public const string SdcStaticJsonType = "lanrefen.rt:IndexCompartmented-1.0.0";
        [Newtonsoft.Json.JsonIgnore]
        new public const string SdcBareTypeName = "IndexCompartmented";
        /// <summary>
        /// No null handling or Required setting is given here. JSON can therefore set it to null,
        /// and Clone's ToDictionary then throws ArgumentNullException.
        /// </summary>
        [Newtonsoft.Json.JsonProperty("index")] 
        public System.Collections.Generic.Dictionary<string, BelleZa.SdcSchema.lanrefen.rt.v1_0_0.ISdcIndexAbstract> Index { get; set; } = new System.Collections.Generic.Dictionary<string, BelleZa.SdcSchema.lanrefen.rt.v1_0_0.ISdcIndexAbstract>();
        public         SdcIndexCompartmented()
        {
        }
        public virtual object Clone()
        {
            // Only the dictionary is new: each value is the same index object as in the source, so
            // a change made through the copy shows in the original. The copy uses the default
            // string comparer, whatever comparer the source had.
            return new SdcIndexCompartmented(){ Index = Index.ToDictionary(entry => entry.Key,
                                                    entry => entry.Value)};
        }
        [Newtonsoft.Json.JsonIgnore]
        public new string SdcJsonType { get { return SdcStaticJsonType; } }
    }
}
