using System;
using System.Linq;
using System.Collections.Generic;
using Newtonsoft.Json;
using BelleZa.SdcSchema.lanrefen.generated;

namespace BelleZa.SdcSchema.lanrefen.ws.mr.v1_0_0
{
    /// <summary>
    /// Implementation of SdcMetrologyReportingWorkspace.
    /// </summary>
    [JsonObject]
    public class SdcMetrologyReportingWorkspace : ISdcMetrologyReportingWorkspace
    {
        // Type of this instance
        [JsonIgnore]
        public const string SdcStaticJsonType = "lanrefen.ws.mr:MetrologyReportingWorkspace-1.0.0";

        /// <summary>
        /// Unversioned name, while the JSON type string above ends in the version number.
        /// </summary>
        [JsonIgnore]
        public const string SdcBareTypeName = "MetrologyReportingWorkspace";

        /// <summary>
        /// SdcType: ISdcManifest|SdcManifest__Ref
        /// </summary>
        [JsonProperty("manifests")]
        public Dictionary<string, BelleZa.SdcSchema.lanrefen.prd.v1_0_0.SdcManifest__Ref> Manifests { get; set; } = new Dictionary<string, BelleZa.SdcSchema.lanrefen.prd.v1_0_0.SdcManifest__Ref>();

        /// <summary>
        /// SdcType: ISdcPartSamples
        /// </summary>
        [JsonProperty("partSamples")]
        public Dictionary<string, ISdcPartSamples> PartSamples { get; set; } = new Dictionary<string, ISdcPartSamples>();

        /// <summary>
        /// Description of this workspace.
        /// </summary>
        [JsonProperty("description", Required = Required.Always)]
        public string Description { get; set; } = "";

        /// <summary>
        /// Thumbnail for this workspace.
        /// </summary>
        [JsonProperty("thumbnail", Required = Required.Always)]
        public BelleZa.SdcSchema.lanrefen.art.v1_0_0.ISdcThumbnailObject Thumbnail { get; set; } = new BelleZa.SdcSchema.lanrefen.art.v1_0_0.SdcThumbnailObject();

        /// <summary>
        /// Creator of this workspace.
        /// </summary>
        [JsonProperty("creator", Required = Required.Always)]
        public string Creator { get; set; } = "";

        /// <summary>
        /// SdcType: ISdcDateTime
        /// </summary>
        [JsonProperty("collaborators")]
        public Dictionary<string, BelleZa.SdcSchema.lanrefen.v1_0_0.ISdcDateTime> Collaborators { get; set; } = new Dictionary<string, BelleZa.SdcSchema.lanrefen.v1_0_0.ISdcDateTime>();

        /// <summary>
        /// SdcType: ISdcComment
        /// </summary>
        [JsonProperty("comments")]
        public Dictionary<string, BelleZa.SdcSchema.lanrefen.prd.v1_0_0.ISdcComment> Comments { get; set; } = new Dictionary<string, BelleZa.SdcSchema.lanrefen.prd.v1_0_0.ISdcComment>();

        /// <summary>
        /// Name of this workspace.
        /// </summary>
        [JsonProperty("name", Required = Required.Always)]
        public string Name { get; set; } = "";

        /// <summary>
        /// Empty constructor suitable for serialization; intentionally not named to avoid overriding default unnamed constructor for the class.
        /// </summary>
        public SdcMetrologyReportingWorkspace() : base() { }

        /// <summary>
        /// Clone method; returns a (shallow) copy of this instance.
        /// </summary>
        public virtual object Clone()
        {
            // The dictionaries are rebuilt, but part sample groups, collaborator times and
            // comments are shared objects; only the thumbnail is copied through its own Clone.
            var clone = new SdcMetrologyReportingWorkspace()
            {
                Manifests = (from entry in Manifests select entry).ToDictionary(entry => entry.Key, entry => entry.Value),
                PartSamples = (from entry in PartSamples select entry).ToDictionary(entry => entry.Key, entry => entry.Value),
                Description = Description,
                Thumbnail = (BelleZa.SdcSchema.lanrefen.art.v1_0_0.ISdcThumbnailObject)Thumbnail.Clone(),
                Creator = Creator,
                Collaborators = (from entry in Collaborators select entry).ToDictionary(entry => entry.Key, entry => entry.Value),
                Comments = (from entry in Comments select entry).ToDictionary(entry => entry.Key, entry => entry.Value),
                Name = Name
            };

            // String values are immutable, so sharing Name, Description and Creator with the
            // source is harmless.
            return clone;
        }

        /// <summary>
        /// The type string comes from the constant, not from the data, so a cloned instance reports
        /// the same one.
        /// </summary>
        [JsonIgnore]
        public string SdcJsonType => SdcStaticJsonType;
    }
}
