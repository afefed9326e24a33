/*
 * Holds the settings of a Mustache applicator as a JSON-mapped object: optional lists of tags,
 * parameter references, paths and file descriptor references, plus a required name and new
 * extension. Clone returns a separate object with its own lists.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using Newtonsoft.Json;
using Newtonsoft.Json.Linq;
using BelleZa.SdcSchema.lanrefen.prd.v1_0_0;

namespace BelleZa.SdcSchema.lanrefen.parm.v1_0_0 {
    [JsonObject]
    public class SdcMustacheApplicator: ISdcMustacheApplicator {
        [JsonIgnore]
        public const string SdcStaticJsonType = "lanrefen.parm:MustacheApplicator-1.0.0";

        [JsonIgnore]
        public const string SdcBareTypeName = "MustacheApplicator";

        [JsonProperty(PropertyName = "tags", NullValueHandling = NullValueHandling.Ignore)]
        public List<string>? Tags { get; set; } = new List<string>();

        /// <summary>
        /// Parameters and Files hold reference structs, so copying them into a new list copies the
        /// references themselves, not the objects they name.
        /// </summary>
        [JsonProperty(PropertyName = "parameters", NullValueHandling = NullValueHandling.Ignore)]
        public List<BelleZa.SdcSchema.lanrefen.parm.v1_0_0.SdcParameter__Ref>? Parameters { get; set; } = new List<BelleZa.SdcSchema.lanrefen.parm.v1_0_0.SdcParameter__Ref>();

        [JsonProperty(PropertyName = "paths", NullValueHandling = NullValueHandling.Ignore)]
        public List<string>? Paths { get; set; } = new List<string>();

        /// <summary>
        /// Required.Always makes Json.NET reject input lacking newExtension or name; the
        /// empty-string defaults apply only to objects built in code.
        /// </summary>
        [JsonProperty(PropertyName = "newExtension", Required = Required.Always)]
        public string NewExtension { get; set; } = "" ;

        [JsonProperty(PropertyName = "name", Required = Required.Always)]
        public string Name { get; set; } = "" ;

        [JsonProperty(PropertyName = "files", NullValueHandling = NullValueHandling.Ignore)]
        public List<BelleZa.SdcSchema.lanrefen.fs.v1_0_0.SdcDescriptor__Ref>? Files { get; set; } = new List<BelleZa.SdcSchema.lanrefen.fs.v1_0_0.SdcDescriptor__Ref>();



        public SdcMustacheApplicator() {
        }

        /// <summary>
        /// Each null list stays null in the copy; each other list is copied with ToList, so adding
        /// to or removing from one side leaves the other unchanged.
        /// </summary>
        public virtual Object Clone() {
            return new SdcMustacheApplicator {
                Tags = this.Tags?.ToList<string>(),
                Parameters = this.Parameters?.ToList<BelleZa.SdcSchema.lanrefen.parm.v1_0_0.SdcParameter__Ref>(),
                Paths = this.Paths?.ToList<string>(),
                NewExtension = this.NewExtension,
                Name = this.Name,
                Files = this.Files?.ToList<BelleZa.SdcSchema.lanrefen.fs.v1_0_0.SdcDescriptor__Ref>()
            };
        }


        [JsonIgnore]
        public string SdcJsonType { get { return SdcStaticJsonType; }}
    }
}
