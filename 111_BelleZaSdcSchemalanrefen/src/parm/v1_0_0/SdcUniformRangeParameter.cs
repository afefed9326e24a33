/*
 * Holds a uniform range parameter mapped to JSON: default value, lower and upper bounds as data
 * points, plus label, description, tags, tolerance, name and state. Newtonsoft.Json fills it from
 * the attributes, and Clone gives a copy whose data points, tolerance and tag list are new
 * objects.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using BelleZa.SdcSchema.lanrefen.generated;
using BelleZa.SdcSchema.lanrefen.prd.v1_0_0;
using BelleZa.SdcSchema.lanrefen.rt.v1_0_0;
using Newtonsoft.Json;

namespace BelleZa.SdcSchema.lanrefen.parm.v1_0_0
{
    /**
     * specifies a uniform range parameter, parameterized by min and max.
     */
    [JsonObject]
    public class SdcUniformRangeParameter : ISdcUniformRangeParameter
    {
        [JsonIgnore] public const string SdcStaticJsonType = "lanrefen.parm:UniformRangeParameter-1.0.0";
        [JsonIgnore] public const string SdcBareTypeName = "UniformRangeParameter";

        /// <summary>
        /// Required.Always on this and the other marked properties makes deserialization fail when
        /// the key is missing or null.
        /// </summary>
        [JsonProperty(Required = Required.Always,PropertyName = "defaultValue")]
        public ISdcDataPoint DefaultValue { get; set; } = new SdcDataPoint();
        [JsonProperty(Required = Required.Always,PropertyName = "min")]
        public ISdcDataPoint Min { get; set; } = new SdcDataPoint();
        [JsonProperty(Required = Required.Always,PropertyName = "max")]
        public ISdcDataPoint Max { get; set; } = new SdcDataPoint();
        [JsonProperty(Required = Required.Always,PropertyName = "label")]
        public string Label { get; set; } = "";
        [JsonProperty(Required = Required.Always,PropertyName = "description")]
        public string Description { get; set; } = "";
        /// <summary>
        /// Optional: a null list is skipped on write, and an absent key keeps the empty initial
        /// list.
        /// </summary>
        [JsonProperty(PropertyName = "tags", NullValueHandling = NullValueHandling.Ignore)]
        public List<string> Tags { get; set; } = new List<string>();
        [JsonProperty(Required = Required.Always,PropertyName = "tolerance")]
        public ISdcTolerance Tolerance { get; set; } = new SdcTolerance();
        [JsonProperty(Required = Required.Always,PropertyName = "name")]
        public string Name { get; set; } = "";


        public SdcUniformRangeParameter() : base()
        {
        }

        virtual public Object Clone()
        {
            // Tags.ToList builds a new list, so tag edits on the copy stay local; strings and
            // State copy by value.
            return new SdcUniformRangeParameter {
                DefaultValue = (ISdcDataPoint) DefaultValue.Clone(), Min = (ISdcDataPoint) Min.Clone(), Max = (ISdcDataPoint) Max.Clone(), Label = Label, Description = Description, State = State, Tags = Tags.ToList(), Tolerance = (ISdcTolerance) Tolerance.Clone(), Name = Name
            };
        }

        /// <summary>
        /// Not required; a missing key leaves the enum's zero value.
        /// </summary>
        [JsonProperty(PropertyName = "state")]
        public SdcEnum_State__SdcParameter State { get; set; }

        /// <summary>
        /// Returns the constant type tag; JsonIgnore keeps it out of the JSON fields.
        /// </summary>
        [JsonIgnore]
        public string SdcJsonType => SdcStaticJsonType;
    }
}
