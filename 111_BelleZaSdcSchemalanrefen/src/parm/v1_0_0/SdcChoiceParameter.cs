/*
 * Describes a parameter that carries a default value and a values entry, both as data points, plus
 * label, description, tags, tolerance, name and a state. The object is serialised as JSON under a
 * fixed type string. Clone copies the data points and tolerance through their own Clone methods
 * and gives the copy its own tag list.
 */
using System.Collections.Generic;
using System.ComponentModel;
using System.Linq;
using Newtonsoft.Json;
using BelleZa.SdcSchema.lanrefen.generated;
using BelleZa.SdcSchema.lanrefen.prd.v1_0_0;
using BelleZa.SdcSchema.lanrefen.rt.v1_0_0;
using BelleZa.SdcSchema.lanrefen.parm.v1_0_0;
namespace BelleZa.SdcSchema.lanrefen.parm.v1_0_0
{
    [JsonObjectAttribute]
    public class SdcChoiceParameter : ISdcChoiceParameter {
    
        [JsonIgnoreAttribute]
        public const string SdcStaticJsonType = "lanrefen.parm:ChoiceParameter-1.0.0";
    
        [JsonIgnoreAttribute]
        public const string SdcBareTypeName = "ChoiceParameter";

        /// <summary>
        /// JsonRequired here and on the other marked keys makes deserialization fail when the key
        /// is missing or null.
        /// </summary>
        [JsonPropertyAttribute("defaultValue")]
        [JsonRequired]
        public ISdcDataPoint DefaultValue { get; set; } = new SdcDataPoint();

        [JsonPropertyAttribute("values")]
        [JsonRequired]
        public ISdcDataPoint Values { get; set; } = new SdcDataPoint();

        [JsonPropertyAttribute("label")]
        [JsonRequired]
        public string Label { get; set; } = "";

        [JsonPropertyAttribute("description")]
        [JsonRequired]
        public string Description { get; set; } = "";

        /// <summary>
        /// A JSON null under "tags" is skipped, so the property keeps its empty list.
        /// </summary>
        [JsonPropertyAttribute("tags", NullValueHandling=NullValueHandling.Ignore)]
        public List<string> Tags { get; set; } = new List<string>();

        [JsonPropertyAttribute("tolerance")]
        [JsonRequired]
        public ISdcTolerance Tolerance { get; set; } = new SdcTolerance();

        [JsonPropertyAttribute("name")]
        [JsonRequired]
        public string Name { get; set; } = "";
    
        public SdcChoiceParameter() { }

        /// <summary>
        /// Strings are shared, which is harmless because they are immutable. Tags gets a new list,
        /// and State is copied by assignment.
        /// </summary>
        public virtual object Clone()
        {
            return new SdcChoiceParameter()
                   {
                       DefaultValue = (ISdcDataPoint)DefaultValue.Clone(), 
                       Values = (ISdcDataPoint)Values.Clone(), 
                       Label = Label, 
                       Description = Description, 
                       State = State, 
                       Tags = Tags.ToList(), 
                       Tolerance = (ISdcTolerance)Tolerance.Clone(), 
                       Name = Name
                   };
        }

    
        /// <summary>
        /// Not marked required, so JSON without a "state" key leaves this property at its default
        /// value.
        /// </summary>
        [JsonPropertyAttribute("state")]
        public SdcEnum_State__SdcParameter State { get; set; }
    
    
        
        /// <summary>
        /// Excluded from JSON and read-only. It returns the same type string for every instance.
        /// </summary>
        [JsonIgnoreAttribute]
        public string SdcJsonType
        {
            get
            {
                return SdcStaticJsonType;
            }
        }
    }
}
