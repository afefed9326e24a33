/*
 * Describes a parameter defined by two data points, Mu and Sigma, together with default, min and
 * max data points and their min and max kinds. It also has the label, description, state, tags,
 * tolerance and name that the other parameter types in this document share. Newtonsoft attributes
 * map each property to a camelCase JSON key, and a required key that is missing fails the read.
 * Clone copies the tag list and copies every data point and the tolerance through their own Clone
 * methods.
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
    public class SdcNormalParameter : ISdcNormalParameter
    {
        [JsonIgnore]
        public const string SdcStaticJsonType = "lanrefen.parm:NormalParameter-2.0.0";
        [JsonIgnore]
        public const string SdcBareTypeName = "NormalParameter";

        // members
        // --------------------------------------------------------------------
        [JsonProperty("mu")]
        [JsonRequired]
        public ISdcDataPoint? Mu { get; set; } = new SdcDataPoint();

        /// <summary>
        /// Starts as a new SdcDataPoint, like Mu, and Clone copies it through its own Clone.
        /// </summary>
        [JsonProperty("sigma")]
        [JsonRequired]
        public ISdcDataPoint? Sigma { get; set; } = new SdcDataPoint();

        [JsonProperty("label")]
        [JsonRequired]
        public string Label { get; set; } = "";

        [JsonProperty("description")]
        [JsonRequired]
        public string Description { get; set; } = "";

        /// <summary>
        /// No JsonRequired and no initializer, so a missing "state" key leaves the enum's default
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
        /// DefaultValue, Min and Max are separate data points. Nothing in this class checks that
        /// the default lies between min and max, or that min is below max.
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
        /// Like State, a JSON document without "minType" or "maxType" leaves each at its enum's
        /// default value.
        /// </summary>
        [JsonProperty("minType")]
        public SdcEnum_MinType__SdcHasDefaultMinMax MinType { get; set; }

        [JsonProperty("maxType")]
        public SdcEnum_MaxType__SdcHasDefaultMinMax MaxType { get; set; }

        /// <summary>
        /// Returns the constant, and the serializer never writes it.
        /// </summary>
        [JsonIgnore]
        public string SdcJsonType => SdcStaticJsonType;



        public SdcNormalParameter()
        {
        }

        public virtual object Clone()
        {
            // Every interface member is dereferenced, so Mu, Sigma, Tags, Tolerance, DefaultValue,
            // Min and Max must all be non-null. Label, Description, Name and the two enums are
            // assigned directly, because strings cannot change and enums are values.
            return new SdcNormalParameter()
            {
                Mu = (ISdcDataPoint)Mu.Clone(),
                Sigma = (ISdcDataPoint)Sigma.Clone(),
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
