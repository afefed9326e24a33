/*
 * Holds a plain list of 64-bit indices that JSON reads and writes under "array", and Clone
 * produces an independent copy of it.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using Newtonsoft.Json;

namespace BelleZa.SdcSchema.lanrefen.rt.v1_0_0
{
    /// <summary>
    /// ISdcIndexArray is processes ISdcIndices to resolve a list of zero or more 1-D indices 
    /// </summary>
    ///
    /// ## JSON Sample
    /// <code>{
    ///    "array": [
    ///        0
    ///    ]
    /// }</code>
    ///
    [Newtonsoft.Json.JsonObject]
    public class SdcIndexArray 
        : BelleZa.SdcSchema.lanrefen.rt.v1_0_0.ISdcIndexArray
    {
        [Newtonsoft.Json.JsonIgnore]
        new public const string SdcStaticJsonType = "lanrefen.rt:IndexArray-1.0.0";
        [Newtonsoft.Json.JsonIgnore]
        new public const string SdcBareTypeName = "IndexArray";
        /// <summary>
        /// Starts as an empty list. Because nulls are ignored, "array": null in JSON leaves that
        /// empty list in place, and a null list is left out when writing.
        /// </summary>
        [Newtonsoft.Json.JsonProperty("array", NullValueHandling = Newtonsoft.Json.NullValueHandling.Ignore)] 
        public System.Collections.Generic.List<long> Array { get; set; } = new System.Collections.Generic.List<long>();
        public         SdcIndexArray()
        {
        }
        /// <summary>
        /// ToList copies the long values into a new list, so later changes to either list never
        /// reach the other.
        /// </summary>
        public virtual object Clone()
        {
            return new SdcIndexArray(){ Array = Array.ToList()};
        }
        [Newtonsoft.Json.JsonIgnore]
        public new string SdcJsonType { get { return SdcStaticJsonType; } }
    }
}
