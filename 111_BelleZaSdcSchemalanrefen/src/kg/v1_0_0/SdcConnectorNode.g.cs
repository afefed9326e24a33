using System;
using Newtonsoft.Json;
using Newtonsoft.Json.Converters;
using BelleZa.SdcSchema.lanrefen.generated;
using BelleZa.SdcSchema;
using BelleZa.SdcSchema.lanrefen.kg;
using BelleZa.SdcSchema.lanrefen.kg.v1_0_0;
namespace BelleZa.SdcSchema.lanrefen.kg.v1_0_0 {
	[Newtonsoft.Json.JsonObjectAttribute()]
	public interface ISdcConnectorNode : ISdcNode, BelleZa.SdcSchema.lanrefen.generated.ISdcSerializable, BelleZa.SdcSchema.lanrefen.generated.IRefable, System.ICloneable {
		[Newtonsoft.Json.JsonProperty("dhParameters")]
		[Newtonsoft.Json.JsonRequired()]
		public BelleZa.SdcSchema.lanrefen.mt.v1_0_0.ISdcDHParameters DhParameters { get; set; }
		[Newtonsoft.Json.JsonProperty("connectorType")]
		[Newtonsoft.Json.JsonRequired()]
		public string ConnectorType { get; set; }
		[Newtonsoft.Json.JsonProperty("gender")]
		public SdcEnum_Gender__SdcConnectorNode Gender { get; set; }
		[Newtonsoft.Json.JsonProperty("length", NullValueHandling = Newtonsoft.Json.NullValueHandling.Ignore)]
		public double? Length { get; set; }
		[Newtonsoft.Json.JsonProperty("bounds", NullValueHandling = Newtonsoft.Json.NullValueHandling.Ignore)]
		public BelleZa.SdcSchema.lanrefen.mg.v1_0_0.ISdcPolygon3 Bounds { get; set; }
	}
}
