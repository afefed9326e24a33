/*
 * Describes a parameter whose value comes from an expression over a list of other parameter
 * references. It also carries a default value, tolerance, label, description, state, tags and
 * name, each mapped to a camelCase JSON key by Newtonsoft attributes. Required keys must be
 * present when JSON is read, and null "parameters" or "tags" lists are left out on write. Clone
 * returns a copy with new lists, and the data point and tolerance are copied through their own
 * Clone methods.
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

namespace BelleZa.SdcSchema.lanrefen.parm.v1_1_0
{
    [JsonObject]
    public class SdcComputedParameter : ISdcComputedParameter
    {
        [JsonIgnore]
        public const string SdcStaticJsonType = "lanrefen.parm:ComputedParameter-1.1.0";
        [JsonIgnore]
        public const string SdcBareTypeName = "ComputedParameter";

        // members
        // --------------------------------------------------------------------
        [JsonProperty("parameters", NullValueHandling = NullValueHandling.Ignore)]
        public List<SdcParameter__Ref>? Parameters { get; set; } = new List<SdcParameter__Ref>();

        [JsonProperty("expression")]
        [JsonRequired]
        public string Expression { get; set; } = "";

        /// <summary>
        /// Starts as a new SdcDataPoint, so a freshly constructed instance has a value that Clone
        /// can copy.
        /// </summary>
        [JsonProperty("defaultValue")]
        [JsonRequired]
        public ISdcDataPoint? DefaultValue { get; set; } = new SdcDataPoint();

        [JsonProperty("label")]
        [JsonRequired]
        public string Label { get; set; } = "";

        [JsonProperty("description")]
        [JsonRequired]
        public string Description { get; set; } = "";

        /// <summary>
        /// This property has no JsonRequired and no initializer, so a missing "state" key leaves
        /// the enum's default value.
        /// </summary>
        [JsonProperty("state")]
        public SdcEnum_State__SdcParameter State { get; set; }

        /// <summary>
        /// A null Tags list is omitted on write, in the same way as Parameters above.
        /// </summary>
        [JsonProperty("tags", NullValueHandling = NullValueHandling.Ignore)]
        public List<string>? Tags { get; set; } = new List<string>();

        [JsonProperty("tolerance")]
        [JsonRequired]
        public ISdcTolerance? Tolerance { get; set; } = new SdcTolerance();

        [JsonProperty("name")]
        [JsonRequired]
        public string Name { get; set; } = "";

        /// <summary>
        /// Read-only view of the constant, which is also ignored by the serializer.
        /// </summary>
        [JsonIgnore]
        public string SdcJsonType => SdcStaticJsonType;



        public SdcComputedParameter()
        {
        }

        public virtual object Clone()
        {
            // Parameters, Tags, DefaultValue and Tolerance are all dereferenced, so each must be
            // non-null. Strings and the enum are assigned directly, and the casts turn the object
            // returned by Clone back into the interface types.
            return new SdcComputedParameter()
            {
                Parameters = Parameters.ToList(),
                Expression = Expression,
                DefaultValue = (ISdcDataPoint)DefaultValue.Clone(),
                Label = Label,
                Description = Description,
                State = State,
                Tags = Tags.ToList(),
                Tolerance = (ISdcTolerance)Tolerance.Clone(),
                Name = Name,
            };
        }
    }
}
