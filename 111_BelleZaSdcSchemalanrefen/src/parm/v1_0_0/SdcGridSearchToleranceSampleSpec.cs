/*
 * A mutable data class that describes a grid-search tolerance sample spec and maps each property
 * to a JSON key through Json.NET attributes. Properties marked Required.Always must be present and
 * non-null when read back. OperatingPoints and the nullable lists are left out of the output when
 * null. Clone builds a new instance whose lists are new List copies and whose nested objects come
 * from their own Clone methods.
 */
using Newtonsoft.Json;
using BelleZa.SdcSchema.lanrefen.generated;
using BelleZa.SdcSchema.lanrefen.rt.v1_0_0;

namespace BelleZa.SdcSchema.lanrefen.parm.v1_0_0
{
    [JsonObject]
    public class SdcGridSearchToleranceSampleSpec : ISdcGridSearchToleranceSampleSpec,
        ISdcSerializable
    {
        [JsonIgnore] public const string SdcStaticJsonType = "lanrefen.parm:GridSearchToleranceSampleSpec-1.0.0";
        [JsonIgnore] public const string SdcBareTypeName = "GridSearchToleranceSampleSpec";

        public SdcGridSearchToleranceSampleSpec() {}


        /// <summary>
        /// OperatingPoints stays null in the copy when it is null here. The lists are copied with
        /// ToList, so adding to the copy's lists leaves this instance unchanged.
        /// </summary>
        public virtual object Clone() => new SdcGridSearchToleranceSampleSpec {
          OperatingPoints = this.OperatingPoints != null ? (ISdcSampleSpec)this.OperatingPoints.Clone() : null, 
          DefaultTolerance = (ISdcTolerance)this.DefaultTolerance.Clone(), 
          Count = this.Count, 
          RandomSeed = this.RandomSeed, 
          Name = this.Name, 
          ActivateIds = this.ActivateIds.ToList(), 
          DeactivateIds = this.DeactivateIds.ToList(), 
          ActivateTags = this.ActivateTags.ToList(), 
          DeactivateTags = this.DeactivateTags.ToList(), 
          ExtraParameters = (ISdcDataFrame)this.ExtraParameters.Clone() };

        /// <summary>
        /// Dropped from written JSON when null, and may be absent on read.
        /// </summary>
        [JsonProperty("operatingPoints", NullValueHandling = NullValueHandling.Ignore)]
        public ISdcSampleSpec? OperatingPoints { get; set; }

        /// <summary>
        /// Starts as a new SdcTolerance, so a fresh instance holds no null here.
        /// </summary>
        [JsonProperty("defaultTolerance", Required = Required.Always)]
        public ISdcTolerance DefaultTolerance { get; set; } = new SdcTolerance();

        /// <summary>
        /// Required.Always on a value type means the key must exist in the JSON. No range check is
        /// made on the number here.
        /// </summary>
        [JsonProperty("count", Required = Required.Always)]
        public Int64 Count { get; set; }

        [JsonProperty("randomSeed", Required = Required.Always)]
        public Int64 RandomSeed { get; set; }

        [JsonProperty("name", Required = Required.Always)]
        public String Name { get; set; } = "";

        /// <summary>
        /// An empty list is written as []; only a null list is omitted.
        /// </summary>
        [JsonProperty("activateIds", NullValueHandling = NullValueHandling.Ignore)]
        public List<String>? ActivateIds { get; set; } = new List<String>();

        [JsonProperty("deactivateIds", NullValueHandling = NullValueHandling.Ignore)]
        public List<String>? DeactivateIds { get; set; } = new List<String>();

        [JsonProperty("activateTags", NullValueHandling = NullValueHandling.Ignore)]
        public List<String>? ActivateTags { get; set; } = new List<String>();

        [JsonProperty("deactivateTags", NullValueHandling = NullValueHandling.Ignore)]
        public List<String>? DeactivateTags { get; set; } = new List<String>();

        /// <summary>
        /// Starts as an empty SdcDataFrame, so the required key has a value on a fresh instance.
        /// </summary>
        [JsonProperty("extraParameters", Required = Required.Always)]
        public ISdcDataFrame ExtraParameters  { get; set; } = new SdcDataFrame();

        [JsonIgnore]
        public String SdcJsonType => SdcStaticJsonType;
    }
}
