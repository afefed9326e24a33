/*
 * Holds a named list of sample specs together with an extra-parameters data frame, serialised as a
 * JSON object under a fixed type string. The object can copy itself through Clone.
 */
using System.Collections.Generic;
using System.Linq;
using Newtonsoft.Json;
using BelleZa.SdcSchema.lanrefen.generated;
using BelleZa.SdcSchema.lanrefen.prd.v1_0_0;
using BelleZa.SdcSchema.lanrefen.rt.v1_0_0;
using BelleZa.SdcSchema.lanrefen.parm.v1_0_0;
namespace BelleZa.SdcSchema.lanrefen.parm.v1_0_0
{
    [JsonObjectAttribute]
    public class SdcAppendSampleSpec : ISdcAppendSampleSpec {
    
        [JsonIgnoreAttribute]
        public const string SdcStaticJsonType = "lanrefen.parm:AppendSampleSpec-1.0.0";
    
        [JsonIgnoreAttribute]
        public const string SdcBareTypeName = "AppendSampleSpec";

        /// <summary>
        /// A JSON null under this key is skipped, so the property keeps its empty-list initializer
        /// instead of becoming null.
        /// </summary>
        [JsonPropertyAttribute("sampleSpecs", NullValueHandling=NullValueHandling.Ignore)]
        public List<ISdcSampleSpec> SampleSpecs { get; set; } = new List<ISdcSampleSpec>();

        /// <summary>
        /// JsonRequired makes deserialization fail when "name" is missing or null. The same rule
        /// applies to "extraParameters".
        /// </summary>
        [JsonPropertyAttribute("name")]
        [JsonRequired]
        public string Name { get; set; } = "";

        [JsonPropertyAttribute("extraParameters")]
        [JsonRequired]
        public ISdcDataFrame ExtraParameters { get; set; } = new SdcDataFrame();

        public SdcAppendSampleSpec() { }

        /// <summary>
        /// The copy gets a new list, but the spec objects in it are shared with the original.
        /// ExtraParameters is copied through its own Clone.
        /// </summary>
        public virtual object Clone()
        {
            return new SdcAppendSampleSpec()
                   {
                       SampleSpecs = SampleSpecs.ToList(), 
                       Name = Name, 
                       ExtraParameters = (ISdcDataFrame)ExtraParameters.Clone()
                   };
        }

        /// <summary>
        /// Read-only and excluded from JSON. It returns the same constant for every instance.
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
