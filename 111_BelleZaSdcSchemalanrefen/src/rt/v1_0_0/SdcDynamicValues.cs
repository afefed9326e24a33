using System;
using System.Collections.Generic;
using System.Linq;
using Newtonsoft.Json;
using BelleZa.SdcSchema.lanrefen.ds.v1_0_0;
using BelleZa.SdcSchema.lanrefen.prd.v1_0_0;
using BelleZa.SdcSchema.lanrefen.uq.v1_0_0;

namespace BelleZa.SdcSchema.lanrefen.rt.v1_0_0
{
    /// <summary>
    /// Define dynamic values used by one or more types  
    /// </summary>
    ///
    /// ## JSON Sample
    /// <code>{
    ///    "hints": [
    ///        "string"
    ///    ],
    ///    "enum": [
    ///        "string"
    ///    ],
    ///    "range": [
    ///        "string"
    ///    ],
    ///    "name": "a1",
    ///    "details": "Aliquip do deserunt ut deserunt.",
    ///    "type": "lanrefen.rt:Double-1.0.0",
    ///    "unit": lanrefen.uq:Angle-1.0.0,
    ///    "dataSet": {
    ///        "schemaVersion": "1.0.0",
    ///        "coreType": "DataSet",
    ///        "contextType": "DataSet",
    ///        "componentType": "Tabular"
    ///    }
    /// }</code>
    ///
    [Newtonsoft.Json.JsonObject]
    public class SdcDynamicValues 
        : BelleZa.SdcSchema.lanrefen.rt.v1_0_0.ISdcDynamicValues
    {
        /// <summary>
        /// Type tag written for this schema kind; the "new" modifier hides the member of the same
        /// name inherited through the interface chain.
        /// </summary>
        [Newtonsoft.Json.JsonIgnore]
        new public const string SdcStaticJsonType = "lanrefen.rt:DynamicValues-1.0.0";
        /// <summary>
        /// Unversioned type name, kept beside the versioned tag so callers can match the kind
        /// without the version suffix.
        /// </summary>
        [Newtonsoft.Json.JsonIgnore]
        new public const string SdcBareTypeName = "DynamicValues";
        /// <summary>
        /// How to interpret and use the property's value 
        /// </summary>
        [Newtonsoft.Json.JsonProperty("hints", NullValueHandling = Newtonsoft.Json.NullValueHandling.Ignore)] 
        public System.Collections.Generic.List<string> Hints { get; set; } = new System.Collections.Generic.List<string>();
        /// <summary>
        /// A value enumeration element 
        /// </summary>
        [Newtonsoft.Json.JsonProperty("enum", NullValueHandling = Newtonsoft.Json.NullValueHandling.Ignore)] 
        public System.Collections.Generic.List<string> Enum { get; set; } = new System.Collections.Generic.List<string>();
        /// <summary>
        /// A value range enumeration element 
        /// </summary>
        [Newtonsoft.Json.JsonProperty("range", NullValueHandling = Newtonsoft.Json.NullValueHandling.Ignore)] 
        public System.Collections.Generic.List<string> Range { get; set; } = new System.Collections.Generic.List<string>();
        /// <summary>
        /// The name of the provided element 
        /// </summary>
        [Newtonsoft.Json.JsonProperty("name", Required = Newtonsoft.Json.Required.Always)] 
        public string Name { get; set; } = "";
        /// <summary>
        /// The purpose of the provided element 
        /// </summary>
        [Newtonsoft.Json.JsonProperty("details", Required = Newtonsoft.Json.Required.Always)] 
        public string Details { get; set; } = "";
        /// <summary>
        /// The type of this provided element 
        /// </summary>
        [Newtonsoft.Json.JsonProperty("type", Required = Newtonsoft.Json.Required.Always)] 
        public string Type { get; set; } = "";
        /// <summary>
        /// Parameterless constructor kept for JSON deserialization; the lists start empty and the
        /// three required strings start as "".
        /// </summary>
        public         SdcDynamicValues()
        {
        }
        /// <summary>
        /// Copies the lists and clones Unit and DataSet, so editing the copy's lists or nested
        /// objects does not touch the source. The strings are shared, which is harmless because
        /// strings are immutable.
        /// </summary>
        public virtual object Clone()
        {
            // A null Unit or DataSet stays null in the copy instead of being cloned, so the result
            // stays omitted from JSON just like the source.
            return new SdcDynamicValues(){ 
                Unit = Unit != null ? (BelleZa.SdcSchema.lanrefen.uq.v1_0_0.ISdcReference)Unit.Clone() : null,
                Hints = Hints.ToList(),
                DataSet = DataSet != null ? (BelleZa.SdcSchema.lanrefen.ds.v1_0_0.ISdcAbstract)DataSet.Clone() : null,
                Enum = Enum.ToList(),
                Range = Range.ToList(),
                Name = Name,
                Details = Details,
                Type = Type
            };
        }
        /// <summary>
        /// The unit reference for provided scalar value 
        /// </summary>
        [Newtonsoft.Json.JsonProperty("unit", NullValueHandling = Newtonsoft.Json.NullValueHandling.Ignore)] 
        public BelleZa.SdcSchema.lanrefen.uq.v1_0_0.ISdcReference? Unit { get; set; }
        /// <summary>
        /// A recommended data set representation for this provided element 
        /// </summary>
        [Newtonsoft.Json.JsonProperty("dataSet", NullValueHandling = Newtonsoft.Json.NullValueHandling.Ignore)] 
        public BelleZa.SdcSchema.lanrefen.ds.v1_0_0.ISdcAbstract? DataSet { get; set; }
        /// <summary>
        /// Instance view of the static type tag. It is excluded from JSON so the tag is never
        /// written as a data property.
        /// </summary>
        [Newtonsoft.Json.JsonIgnore]
        public new string SdcJsonType { get { return SdcStaticJsonType; } }
    }
}
