using System;
using Newtonsoft.Json;
using Newtonsoft.Json.Converters;
using BelleZa.SdcSchema.lanrefen.generated;
using BelleZa.SdcSchema;
using BelleZa.SdcSchema.lanrefen.kg;
using BelleZa.SdcSchema.lanrefen.kg.v1_0_0;
namespace BelleZa.SdcSchema.lanrefen.kg.v1_0_0 {
	[Newtonsoft.Json.JsonObjectAttribute()]
	public interface ISdcContainerNode : ISdcNode, BelleZa.SdcSchema.lanrefen.generated.ISdcSerializable, BelleZa.SdcSchema.lanrefen.generated.IRefable, System.ICloneable {
		[Newtonsoft.Json.JsonProperty("dhParameters")]
		[Newtonsoft.Json.JsonRequired()]
		public BelleZa.SdcSchema.lanrefen.mt.v1_0_0.ISdcDHParameters DhParameters { get; set; }
	}
}
