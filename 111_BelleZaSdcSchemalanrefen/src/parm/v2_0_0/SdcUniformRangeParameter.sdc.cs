/*
 * Describes a parameter bounded by min and max data points with a default value and min and max
 * kinds. It also carries the label, description, state, tags, tolerance and name that the other
 * parameter types here share. Newtonsoft attributes map each property to a camelCase JSON key,
 * required keys must be present on read, and a null tag list is omitted on write. Clone builds a
 * new instance with a new tag list and with each data point and the tolerance copied through their
 * own Clone methods.
 */
using System.Collections.Generic;
using System.ComponentModel;
using System.Linq;

using BelleZa.SdcSchema.lanrefen.fs.v1_0_0;
using BelleZa.SdcSchema.lanrefen.generated;
using BelleZa.SdcSchema.lanrefen.logging.v1_0_0;
using BelleZa.SdcSchema.lanrefen.math.v2_0_0;
using BelleZa.SdcSchema.lanrefen.parm.v1_0_0;
using BelleZa.SdcSchema.lanrefen.parm.v1_1_0;
using BelleZa.SdcSchema.lanrefen.parm.v2_0_0;
using BelleZa.SdcSchema.lanrefen.param.v1_0_0;
using BelleZa.SdcSchema.lanrefen.prd.v1_0_0;
using BelleZa.SdcSchema.lanrefen.rt.v1_0_0;
using BelleZa.SdcSchema.lanrefen.units.v2_0_0;
using BelleZa.SdcSchema.lanrefen.version.v1_0_0;
using BelleZa.SdcSchema.tom.time.v2_0_0;
using Newtonsoft.Json;

namespace BelleZa.SdcSchema.lanrefen.parm.v2_0_0
{
    [JsonObject]
    public class SdcUniformRangeParameter : ISdcUniformRangeParameter
    {
        [JsonIgnore]
        public const string SdcStaticJsonType = "lanrefen.parm:UniformRangeParameter-2.0.0";
        [JsonIgnore]
        public const string SdcBareTypeName = "UniformRangeParameter";

        // members
        // --------------------------------------------------------------------
        [JsonProperty("label")]
        [JsonRequired]
        public string Label { get; set; } = "";

        [JsonProperty("description")]
        [JsonRequired]
        public string Description { get; set; } = "";

        /// <summary>
        /// No JsonRequired and no initializer, so a missing "state" key gives the enum's default
        /// value.
        /// </summary>
        [JsonProperty("state")]
        public SdcEnum_State__SdcParameter State { get; set; }

        [JsonProperty("tags", NullValueHandling = NullValueHandling.Ignore)]
        public List<string>? Tags { get; set; } = new List<string>();

        [JsonProperty("tolerance")]
        [JsonRequired]
        public ISdcTolerance? Tolerance { get; set; } = new SdcTolerance();

        [JsonProperty("name")]
        [JsonRequired]
        public string Name { get; set; } = "";

        /// <summary>
        /// Default, Min and Max each start as a separate new SdcDataPoint. This class never
        /// compares them with one another.
        /// </summary>
        [JsonProperty("defaultValue")]
        [JsonRequired]
        public ISdcDataPoint? DefaultValue { get; set; } = new SdcDataPoint();

        [JsonProperty("min")]
        [JsonRequired]
        public ISdcDataPoint? Min { get; set; } = new SdcDataPoint();

        [JsonProperty("max")]
        [JsonRequired]
        public ISdcDataPoint? Max { get; set; } = new SdcDataPoint();

        /// <summary>
        /// Like State, a missing "minType" or "maxType" key leaves the enum's default value.
        /// </summary>
        [JsonProperty("minType")]
        public SdcEnum_MinType__SdcHasDefaultMinMax MinType { get; set; }

        [JsonProperty("maxType")]
        public SdcEnum_MaxType__SdcHasDefaultMinMax MaxType { get; set; }

        /// <summary>
        /// Mirrors the constant for each instance and is not serialized.
        /// </summary>
        [JsonIgnore]
        public string SdcJsonType => SdcStaticJsonType;



        public SdcUniformRangeParameter()
        {
        }

        public virtual object Clone()
        {
            // Tags, Tolerance, DefaultValue, Min and Max are dereferenced, so each must be
            // non-null. Strings and enums are assigned as they are.
            return new SdcUniformRangeParameter()
            {
                Label = Label,
                Description = Description,
                State = State,
                Tags = Tags.ToList(),
                Tolerance = (ISdcTolerance)Tolerance.Clone(),
                Name = Name,
                DefaultValue = (ISdcDataPoint)DefaultValue.Clone(),
                Min = (ISdcDataPoint)Min.Clone(),
                Max = (ISdcDataPoint)Max.Clone(),
                MinType = MinType,
                MaxType = MaxType,
            };
        }
    }
}
