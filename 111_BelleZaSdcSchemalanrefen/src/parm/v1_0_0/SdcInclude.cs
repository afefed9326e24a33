/*
 * A mutable data class for an include entry that names a namespace, points at a design space by
 * reference, and carries lists of ids and tags to activate or deactivate. Json.NET attributes map
 * the properties to JSON keys, requiring namespace and space and dropping null lists. Clone
 * returns a new instance with copied lists and the same Space value.
 */
using Newtonsoft.Json;
using BelleZa.SdcSchema.lanrefen.generated;
using BelleZa.SdcSchema.lanrefen.prd.v1_0_0;

namespace BelleZa.SdcSchema.lanrefen.parm.v1_0_0
{
    [JsonObject]
    public class SdcInclude : ISdcInclude,
        ISdcHasParameterSelector,
        ISdcSerializable
    {
        [JsonIgnore] public const string SdcStaticJsonType = "lanrefen.parm:Include-1.0.0";
        [JsonIgnore] public const string SdcBareTypeName = "Include";

        [JsonProperty("namespace", Required = Required.Always)]
        public String Namespace { get; set; } = "";

        /// <summary>
        /// Starts as SdcDesignSpace__Ref.Empty, so the required key has a value on a fresh
        /// instance.
        /// </summary>
        [JsonProperty("space", Required = Required.Always)]
        public SdcDesignSpace__Ref Space { get; set; } = SdcDesignSpace__Ref.Empty;

        /// <summary>
        /// An empty list is written as []; a null list is omitted.
        /// </summary>
        [JsonProperty("activateIds", NullValueHandling = NullValueHandling.Ignore)]
        public List<String>? ActivateIds { get; set; } = new List<String>();

        [JsonProperty("deactivateIds", NullValueHandling = NullValueHandling.Ignore)]
        public List<String>? DeactivateIds { get; set; } = new List<String>();

        [JsonProperty("activateTags", NullValueHandling = NullValueHandling.Ignore)]
        public List<String>? ActivateTags { get; set; } = new List<String>();

        [JsonProperty("deactivateTags", NullValueHandling = NullValueHandling.Ignore)]
        public List<String>? DeactivateTags { get; set; } = new List<String>();

        [JsonIgnore]
        public String SdcJsonType => SdcStaticJsonType;

        public SdcInclude() {
        }

    /// <summary>
    /// Space is assigned as it is. Each list is copied with ToList, so changes to the copy's lists
    /// do not reach this instance.
    /// </summary>
    public virtual object Clone() => new SdcInclude {
          Namespace = this.Namespace, 
          Space = this.Space, 
          ActivateIds = this.ActivateIds.ToList(), 
          DeactivateIds = this.DeactivateIds.ToList(), 
          ActivateTags = this.ActivateTags.ToList(), 
          DeactivateTags = this.DeactivateTags.ToList() };

    }
}
