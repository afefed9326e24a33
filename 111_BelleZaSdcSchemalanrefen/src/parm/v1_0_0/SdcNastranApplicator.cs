/*
 * A JSON-mapped object holding a required name and an optional list of file descriptor references,
 * with Clone giving a copy whose list is separate.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using Newtonsoft.Json;
using Newtonsoft.Json.Linq;
using BelleZa.SdcSchema.lanrefen.prd.v1_0_0;

namespace BelleZa.SdcSchema.lanrefen.parm.v1_0_0 {
    [JsonObject]
    public class SdcNastranApplicator: ISdcNastranApplicator {
        [JsonIgnore]
        public const string SdcStaticJsonType = "lanrefen.parm:NastranApplicator-1.0.0";

        [JsonIgnore]
        public const string SdcBareTypeName = "NastranApplicator";

        [JsonProperty(PropertyName = "name", Required = Required.Always)]
        public string Name { get; set; } = "" ;

        [JsonProperty(PropertyName = "files", NullValueHandling = NullValueHandling.Ignore)]
        public List<BelleZa.SdcSchema.lanrefen.fs.v1_0_0.SdcDescriptor__Ref>? Files { get; set; } = new List<BelleZa.SdcSchema.lanrefen.fs.v1_0_0.SdcDescriptor__Ref>();



        public SdcNastranApplicator() {
        }

        /// <summary>
        /// Files is copied into a new list when present and left null otherwise; the reference
        /// structs inside are copied by value, and Name is a string shared as is.
        /// </summary>
        public virtual Object Clone() {
            return new SdcNastranApplicator {
                Name = this.Name,
                Files = this.Files?.ToList<BelleZa.SdcSchema.lanrefen.fs.v1_0_0.SdcDescriptor__Ref>()
            };
        }


        [JsonIgnore]
        public string SdcJsonType { get { return SdcStaticJsonType; }}
    }
}
