/*
 * Holds a normal parameter as an object mapped to JSON: a default value, mean, standard deviation
 * and lower and upper bounds, each stored as a data point, plus label, description, tags,
 * tolerance, name and three enum settings. Newtonsoft.Json reads and writes it through the
 * property attributes. Clone builds a separate copy by calling Clone on every data point and on
 * the tolerance.
 */
using System;
using System.Linq;
using BelleZa.SdcSchema.lanrefen.generated;
using BelleZa.SdcSchema.lanrefen.prd.v1_0_0;
using BelleZa.SdcSchema.lanrefen.rt.v1_0_0;
using Newtonsoft.Json;

namespace BelleZa.SdcSchema.lanrefen.parm.v1_0_0
{
    /**
     * specifies a normal parameter, parameterized by a mean and a standard deviation.
     */
    [JsonObject]
    public class SdcNormalParameter : ISdcNormalParameter
    {
        /// <summary>
        /// The type tag returned by SdcJsonType; JsonIgnore keeps it out of the serialized fields.
        /// </summary>
        [JsonIgnore] public const string SdcStaticJsonType = "lanrefen.parm:NormalParameter-1.0.0";
        [JsonIgnore] public const string SdcBareTypeName = "NormalParameter";

        /// <summary>
        /// Required.Always makes deserialization fail when defaultValue is missing or null, and the
        /// same holds for every property marked this way below; the initializers only fill objects
        /// built in code.
        /// </summary>
        [JsonProperty(Required = Required.Always,PropertyName = "defaultValue")]
        public ISdcDataPoint DefaultValue { get; set; } = new SdcDataPoint();
        [JsonProperty(Required = Required.Always,PropertyName = "mu")]
        public ISdcDataPoint Mu { get; set; } = new SdcDataPoint();
        [JsonProperty(Required = Required.Always,PropertyName = "sigma")]
        public ISdcDataPoint Sigma { get; set; } = new SdcDataPoint();
        [JsonProperty(Required = Required.Always,PropertyName = "min")]
        public ISdcDataPoint Min { get; set; } = new SdcDataPoint();
        [JsonProperty(Required = Required.Always,PropertyName = "max")]
        public ISdcDataPoint Max { get; set; } = new SdcDataPoint();
        [JsonProperty(Required = Required.Always,PropertyName = "label")]
        public string Label { get; set; } = "";
        [JsonProperty(Required = Required.Always,PropertyName = "description")]
        public string Description { get; set; } = "";
        /// <summary>
        /// Tags is optional: a null list is left out on write, and a missing key keeps the empty
        /// initial list.
        /// </summary>
        [JsonProperty(PropertyName = "tags", NullValueHandling = NullValueHandling.Ignore)]
        public System.Collections.Generic.List<string> Tags { get; set; } = new System.Collections.Generic.List<string>();
        [JsonProperty(Required = Required.Always,PropertyName = "tolerance")]
        public ISdcTolerance Tolerance { get; set; } = new SdcTolerance();
        [JsonProperty(Required = Required.Always,PropertyName = "name")]
        public string Name { get; set; } = "";


        public SdcNormalParameter() : base()
        {
        }

        virtual public Object Clone()
        {
            // Tags is copied into a new list, so adding a tag to the clone leaves the source
            // unchanged; strings and enums are copied by value.
            return new SdcNormalParameter {
                DefaultValue = (ISdcDataPoint) DefaultValue.Clone(), Mu = (ISdcDataPoint) Mu.Clone(), Sigma = (ISdcDataPoint) Sigma.Clone(), MinType = MinType, Min = (ISdcDataPoint) Min.Clone(), MaxType = MaxType, Max = (ISdcDataPoint) Max.Clone(), Label = Label, Description = Description, State = State, Tags = Tags.ToList(), Tolerance = (ISdcTolerance) Tolerance.Clone(), Name = Name
            };
        }

        /// <summary>
        /// These enum properties carry no Required setting, so absent keys leave them at the enum's
        /// zero value.
        /// </summary>
        [JsonProperty(PropertyName = "minType")]
        public SdcEnum_MinType__SdcNormalParameter MinType { get; set; }
        [JsonProperty(PropertyName = "maxType")]
        public SdcEnum_MaxType__SdcNormalParameter MaxType { get; set; }

        [JsonProperty(PropertyName = "state")]
        public SdcEnum_State__SdcParameter State { get; set; }

        [JsonIgnore]
        public string SdcJsonType => SdcStaticJsonType;
    }
}
