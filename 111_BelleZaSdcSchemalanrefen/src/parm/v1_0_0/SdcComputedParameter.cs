/*
 * Describes a parameter defined by an expression over a list of parameter references, with label,
 * description, tags, tolerance, name and state. The object is serialised as JSON under a fixed
 * type string. Clone gives the copy its own parameter and tag lists and clones the tolerance
 * through its own Clone.
 */
using System.Collections.Generic;
using System.ComponentModel;
using System.Linq;
using Newtonsoft.Json;
using BelleZa.SdcSchema.lanrefen.generated;
using BelleZa.SdcSchema.lanrefen.prd.v1_0_0;
using BelleZa.SdcSchema.lanrefen.parm.v1_0_0;
namespace BelleZa.SdcSchema.lanrefen.parm.v1_0_0
{
    [JsonObjectAttribute]
    public class SdcComputedParameter : ISdcComputedParameter {
    
        [JsonIgnoreAttribute]
        public const string SdcStaticJsonType = "lanrefen.parm:ComputedParameter-1.0.0";
    
        [JsonIgnoreAttribute]
        public const string SdcBareTypeName = "ComputedParameter";

        /// <summary>
        /// A JSON null under this key is skipped, leaving the empty-list initializer in place.
        /// </summary>
        [JsonPropertyAttribute("parameters", NullValueHandling=NullValueHandling.Ignore)]
        public List<SdcParameter__Ref> Parameters { get; set; } = new List<SdcParameter__Ref>();

        /// <summary>
        /// JsonRequired here and on the other marked keys makes deserialization fail when the key
        /// is missing or null.
        /// </summary>
        [JsonPropertyAttribute("expression")]
        [JsonRequired]
        public string Expression { get; set; } = "";

        [JsonPropertyAttribute("label")]
        [JsonRequired]
        public string Label { get; set; } = "";

        [JsonPropertyAttribute("description")]
        [JsonRequired]
        public string Description { get; set; } = "";

        [JsonPropertyAttribute("tags", NullValueHandling=NullValueHandling.Ignore)]
        public List<string> Tags { get; set; } = new List<string>();

        [JsonPropertyAttribute("tolerance")]
        [JsonRequired]
        public ISdcTolerance Tolerance { get; set; } = new SdcTolerance();

        [JsonPropertyAttribute("name")]
        [JsonRequired]
        public string Name { get; set; } = "";
    
        public SdcComputedParameter() { }

        /// <summary>
        /// Parameters holds readonly struct references, so ToList yields a list independent of the
        /// original. Tolerance is the only member cloned through its own Clone.
        /// </summary>
        public virtual object Clone()
        {
            return new SdcComputedParameter()
                   {
                       Parameters = Parameters.ToList(), 
                       Expression = Expression, 
                       Label = Label, 
                       Description = Description, 
                       State = State, 
                       Tags = Tags.ToList(), 
                       Tolerance = (ISdcTolerance)Tolerance.Clone(), 
                       Name = Name
                   };
        }

    
        /// <summary>
        /// Optional in JSON: without a "state" key the property keeps its default value.
        /// </summary>
        [JsonPropertyAttribute("state")]
        public SdcEnum_State__SdcParameter State { get; set; }
    
    
        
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
