/*
 * Models a connector node for Newtonsoft.Json. It holds its own node reference under "_id",
 * required DH parameters and connector type, a gender, an optional length, bounds and name, child
 * node references, and a map of named business entities. Clone gives a copy whose DH parameters
 * and bounds are cloned objects and whose children list and properties dictionary are new
 * containers. The property values themselves are the same objects as in the source.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.ComponentModel;   // Required for TypeConverter
using System.Globalization;    // For CultureInfo
using Newtonsoft.Json;
using BelleZa.SdcSchema.lanrefen.mt.v1_0_0;
using BelleZa.SdcSchema.lanrefen.prd.v1_0_0;
using BelleZa.SdcSchema.lanrefen.mg.v1_0_0;

namespace BelleZa.SdcSchema.lanrefen.kg.v1_0_0
{
    [JsonObject]
    public class SdcConnectorNode : BelleZa.SdcSchema.lanrefen.kg.v1_0_0.ISdcConnectorNode, System.ICloneable
    {
        [JsonIgnore]
        public const string SdcStaticJsonType = "lanrefen.kg:ConnectorNode-1.0.0";

        [JsonIgnore]
        public const string SdcBareTypeName = "ConnectorNode";

        /// <summary>
        /// Exposes NodeRef as the generic reference type through its explicit conversion.
        /// JsonIgnore keeps it out of the JSON, where the node id appears only as "_id".
        /// </summary>
        [JsonIgnore]
        public BelleZa.SdcSchema.lanrefen.generated.Sdc__Ref Ref => (BelleZa.SdcSchema.lanrefen.generated.Sdc__Ref) NodeRef;

        [JsonProperty("_id")]
        public SdcNode__Ref NodeRef { get; set; } = SdcNode__Ref.Empty;
        /// <summary>
        /// Required.Always makes deserialization throw when "dhParameters" or, below,
        /// "connectorType" is absent or null.
        /// </summary>
        [JsonProperty("dhParameters", Required=Required.Always)]
        public BelleZa.SdcSchema.lanrefen.mt.v1_0_0.ISdcDHParameters DhParameters { get; set; } = new BelleZa.SdcSchema.lanrefen.mt.v1_0_0.SdcDHParameters();
        [JsonProperty("connectorType", Required=Required.Always)]
        public string ConnectorType { get; set; } = "";
        [JsonProperty("children", NullValueHandling=NullValueHandling.Ignore, Required=Required.Default)]
        public List<SdcNode__Ref> Children { get; set; } = new List<SdcNode__Ref>();
        [JsonProperty("properties", Required=Required.Default)]
        public Dictionary<string, BelleZa.SdcSchema.lanrefen.prd.v1_0_0.ISdcBusinessEntity> Properties { get; set; } = new Dictionary<string, BelleZa.SdcSchema.lanrefen.prd.v1_0_0.ISdcBusinessEntity>();

        public SdcConnectorNode() : base() {}

        public virtual object Clone()
        {
            return new SdcConnectorNode
            {
                NodeRef = NodeRef,
                DhParameters = (BelleZa.SdcSchema.lanrefen.mt.v1_0_0.ISdcDHParameters) DhParameters.Clone(), 
                ConnectorType = ConnectorType, 
                Gender = Gender, 
                Length = Length, 
                Bounds = Bounds is not null ? (BelleZa.SdcSchema.lanrefen.mg.v1_0_0.ISdcPolygon3) Bounds.Clone() : null,
                Name = Name,
                Children = Children.ToList(), 
                Properties = Properties.ToDictionary(entry => entry.Key, entry => entry.Value), 
            };
        }
        /// <summary>
        /// Not nullable, so a JSON object without "gender" leaves the enum at its default value.
        /// </summary>
        [JsonProperty("gender")]
        public SdcEnum_Gender__SdcConnectorNode Gender { get; set; }
        [JsonProperty("length", NullValueHandling = NullValueHandling.Ignore, Required = Required.Default)]
        public double? Length { get; set; }
        [JsonProperty("bounds", NullValueHandling = NullValueHandling.Ignore, Required = Required.Default)]
        public BelleZa.SdcSchema.lanrefen.mg.v1_0_0.ISdcPolygon3? Bounds { get; set; }
        /// <summary>
        /// Has no initializer, so Name stays null until it is set or read. A null Name is left out
        /// of the written JSON.
        /// </summary>
        [JsonProperty("name", NullValueHandling = NullValueHandling.Ignore, Required = Required.Default)]
        public string Name { get; set; }
        [JsonIgnore]
        public string SdcJsonType { get { return SdcStaticJsonType; } }

    }
}
