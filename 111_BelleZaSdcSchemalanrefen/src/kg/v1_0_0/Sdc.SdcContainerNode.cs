/*
 * Models a container node for Newtonsoft.Json. It holds its node reference under "_id", required
 * DH parameters, an optional name, child node references and named business-entity properties.
 * Clone returns a new node with cloned DH parameters and new children and properties containers
 * whose entries are the same values as in the source.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.ComponentModel;   // Required for TypeConverter
using System.Globalization;    // For CultureInfo
using Newtonsoft.Json;
using BelleZa.SdcSchema.lanrefen.mt.v1_0_0;
using BelleZa.SdcSchema.lanrefen.prd.v1_0_0;

namespace BelleZa.SdcSchema.lanrefen.kg.v1_0_0
{
    [JsonObject]
    public class SdcContainerNode : BelleZa.SdcSchema.lanrefen.kg.v1_0_0.ISdcContainerNode, System.ICloneable
    {
        [JsonIgnore]
        public const string SdcStaticJsonType = "lanrefen.kg:ContainerNode-1.0.0";

        [JsonIgnore]
        public const string SdcBareTypeName = "ContainerNode";

        /// <summary>
        /// Converts NodeRef to the generic reference type on each read; it is not serialized.
        /// </summary>
        [JsonIgnore]
        public BelleZa.SdcSchema.lanrefen.generated.Sdc__Ref Ref => (BelleZa.SdcSchema.lanrefen.generated.Sdc__Ref) NodeRef;

        [JsonProperty("_id")]
        public SdcNode__Ref NodeRef { get; set; } = SdcNode__Ref.Empty;
        [JsonProperty("dhParameters", Required=Required.Always)]
        public BelleZa.SdcSchema.lanrefen.mt.v1_0_0.ISdcDHParameters DhParameters { get; set; } = new BelleZa.SdcSchema.lanrefen.mt.v1_0_0.SdcDHParameters();
        /// <summary>
        /// NullValueHandling.Ignore skips a JSON null here, so the list keeps its empty initial
        /// value instead of becoming null.
        /// </summary>
        [JsonProperty("children", NullValueHandling=NullValueHandling.Ignore, Required=Required.Default)]
        public List<SdcNode__Ref> Children { get; set; } = new List<SdcNode__Ref>();
        [JsonProperty("properties", Required=Required.Default)]
        public Dictionary<string, BelleZa.SdcSchema.lanrefen.prd.v1_0_0.ISdcBusinessEntity> Properties { get; set; } = new Dictionary<string, BelleZa.SdcSchema.lanrefen.prd.v1_0_0.ISdcBusinessEntity>();

        public SdcContainerNode() : base() {}

        public virtual object Clone()
        {
            return new SdcContainerNode
            {
                NodeRef = NodeRef,
                DhParameters = (BelleZa.SdcSchema.lanrefen.mt.v1_0_0.ISdcDHParameters) DhParameters.Clone(), 
                Name = Name,
                Children = Children.ToList(), 
                Properties = Properties.ToDictionary(entry => entry.Key, entry => entry.Value), 
            };
        }
        /// <summary>
        /// Nullable and left out of output when null. Unlike "dhParameters", its absence on read
        /// raises no error.
        /// </summary>
        [JsonProperty("name", NullValueHandling = NullValueHandling.Ignore, Required = Required.Default)]
        public string? Name { get; set; }
        [JsonIgnore]
        public string SdcJsonType { get { return SdcStaticJsonType; } }

    }
}
