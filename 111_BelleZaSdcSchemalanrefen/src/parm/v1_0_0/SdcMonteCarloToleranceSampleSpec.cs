/*
 * A serializable data object for a Monte Carlo tolerance sample, mapped to JSON by Newtonsoft.Json
 * through its property attributes. Json.NET fills the properties on deserialization and fails when
 * a property marked Required.Always is absent. Clone produces an independent copy for callers that
 * must change one without touching the other, and SdcJsonType exposes the constant type string at
 * instance level without writing it as a JSON property.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using Newtonsoft.Json;
using Newtonsoft.Json.Linq;
using BelleZa.SdcSchema.lanrefen.prd.v1_0_0;

namespace BelleZa.SdcSchema.lanrefen.parm.v1_0_0 {
    [JsonObject]
    public class SdcMonteCarloToleranceSampleSpec: ISdcMonteCarloToleranceSampleSpec {
        [JsonIgnore]
        public const string SdcStaticJsonType = "lanrefen.parm:MonteCarloToleranceSampleSpec-1.0.0";

        [JsonIgnore]
        public const string SdcBareTypeName = "MonteCarloToleranceSampleSpec";

        [JsonProperty(PropertyName = "defaultTolerance", Required = Required.Always)]
        public ISdcTolerance DefaultTolerance { get; set; } = new SdcTolerance();

        [JsonProperty(PropertyName = "name", Required = Required.Always)]
        public string Name { get; set; } = "" ;

        /// <summary>
        /// With NullValueHandling.Ignore a null list is left out when writing, and a JSON null is
        /// skipped when reading, so the empty list from the initializer stays in place.
        /// </summary>
        [JsonProperty(PropertyName = "activateIds", NullValueHandling = NullValueHandling.Ignore)]
        public List<string>? ActivateIds { get; set; } = new List<string>();

        [JsonProperty(PropertyName = "deactivateIds", NullValueHandling = NullValueHandling.Ignore)]
        public List<string>? DeactivateIds { get; set; } = new List<string>();

        [JsonProperty(PropertyName = "activateTags", NullValueHandling = NullValueHandling.Ignore)]
        public List<string>? ActivateTags { get; set; } = new List<string>();

        [JsonProperty(PropertyName = "deactivateTags", NullValueHandling = NullValueHandling.Ignore)]
        public List<string>? DeactivateTags { get; set; } = new List<string>();

        [JsonProperty(PropertyName = "extraParameters", Required = Required.Always)]
        public BelleZa.SdcSchema.lanrefen.rt.v1_0_0.ISdcDataFrame ExtraParameters { get; set; } = new BelleZa.SdcSchema.lanrefen.rt.v1_0_0.SdcDataFrame();



        public SdcMonteCarloToleranceSampleSpec() {
        }

        public virtual Object Clone() {
            // Each list is copied into a new list holding the same strings, and nested objects are
            // copied through their own Clone and cast back, so changes to the copy's collections
            // or nested specs do not reach this instance; a null OperatingPoints or list stays
            // null.
            return new SdcMonteCarloToleranceSampleSpec {
                OperatingPoints = OperatingPoints != null ? (ISdcSampleSpec)OperatingPoints.Clone() : null,
                DefaultTolerance = (ISdcTolerance)this.DefaultTolerance.Clone(),
                Count = this.Count,
                RandomSeed = this.RandomSeed,
                Name = this.Name,
                ActivateIds = this.ActivateIds?.ToList<string>(),
                DeactivateIds = this.DeactivateIds?.ToList<string>(),
                ActivateTags = this.ActivateTags?.ToList<string>(),
                DeactivateTags = this.DeactivateTags?.ToList<string>(),
                ExtraParameters = (BelleZa.SdcSchema.lanrefen.rt.v1_0_0.ISdcDataFrame)this.ExtraParameters.Clone()
            };
        }


        [JsonProperty(PropertyName = "operatingPoints", NullValueHandling = NullValueHandling.Ignore)]
        public ISdcSampleSpec? OperatingPoints { get; set; }

        /// <summary>
        /// Count and RandomSeed are Required.Always, so reading JSON without them throws instead of
        /// leaving 0.
        /// </summary>
        [JsonProperty(PropertyName = "count", Required = Required.Always)]
        public long Count { get; set; }

        [JsonProperty(PropertyName = "randomSeed", Required = Required.Always)]
        public long RandomSeed { get; set; }

        [JsonIgnore]
        public string SdcJsonType { get { return SdcStaticJsonType; }}
    }
}
