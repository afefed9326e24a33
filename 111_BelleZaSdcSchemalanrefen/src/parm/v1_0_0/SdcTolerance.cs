/*
 * Holds a tolerance setting mapped to JSON: an optional enabled flag, a type, and lower bound,
 * upper bound, mean and standard deviation data points. Clone copies the flag and type and clones
 * every data point.
 */
using System;
using BelleZa.SdcSchema.lanrefen.generated;
using BelleZa.SdcSchema.lanrefen.rt.v1_0_0;
using Newtonsoft.Json;

namespace BelleZa.SdcSchema.lanrefen.parm.v1_0_0
{
    [JsonObject]
    public class SdcTolerance : ISdcTolerance
    {
        [JsonIgnore] public const string SdcStaticJsonType = "lanrefen.parm:Tolerance-1.0.0";
        [JsonIgnore] public const string SdcBareTypeName = "Tolerance";

        /// <summary>
        /// Nullable, so null is left out on write; a missing key keeps the initial false.
        /// </summary>
        [JsonProperty(PropertyName = "enabled", NullValueHandling = NullValueHandling.Ignore)]
        public bool? Enabled { get; set; } = false;
        /// <summary>
        /// Required.Always: deserialization fails when min, or any property marked this way below,
        /// is missing or null.
        /// </summary>
        [JsonProperty(Required = Required.Always,PropertyName = "min")]
        public ISdcDataPoint Min { get; set; } = new SdcDataPoint();
        [JsonProperty(Required = Required.Always,PropertyName = "max")]
        public ISdcDataPoint Max { get; set; } = new SdcDataPoint();
        [JsonProperty(Required = Required.Always,PropertyName = "mu")]
        public ISdcDataPoint Mu { get; set; } = new SdcDataPoint();
        [JsonProperty(Required = Required.Always,PropertyName = "sigma")]
        public ISdcDataPoint Sigma { get; set; } = new SdcDataPoint();


        public SdcTolerance() : base()
        {
        }

        virtual public Object Clone()
        {
            // Data points are cloned, so changing a bound on the copy leaves the source unchanged.
            return new SdcTolerance {
                Enabled = Enabled, Type = Type, Min = (ISdcDataPoint) Min.Clone(), Max = (ISdcDataPoint) Max.Clone(), Mu = (ISdcDataPoint) Mu.Clone(), Sigma = (ISdcDataPoint) Sigma.Clone()
            };
        }

        /// <summary>
        /// Optional; an absent key leaves the enum at its zero value.
        /// </summary>
        [JsonProperty(PropertyName = "type")]
        public SdcEnum_Type__SdcTolerance Type { get; set; }

        [JsonIgnore]
        public string SdcJsonType => SdcStaticJsonType;
    }
}
