using System;
using Newtonsoft.Json;
using Newtonsoft.Json.Converters;
using BelleZa.SdcSchema.lanrefen.generated;
using BelleZa.SdcSchema;
using BelleZa.SdcSchema.lanrefen.kg;
using BelleZa.SdcSchema.lanrefen.kg.v1_0_0;
namespace BelleZa.SdcSchema.lanrefen.kg.v1_0_0 {
	[Newtonsoft.Json.JsonObjectAttribute()]
	public interface ISdcKinematicGraphReference : BelleZa.SdcSchema.lanrefen.prd.v1_0_0.ISdcBusinessEntity, BelleZa.SdcSchema.lanrefen.prd.v1_0_0.ISdcBusinessEntityAbstract, BelleZa.SdcSchema.lanrefen.generated.ISdcSerializable, System.ICloneable {
		[Newtonsoft.Json.JsonProperty("reference")]
		[Newtonsoft.Json.JsonRequired()]
		public SdcKinematicGraph__Ref Reference { get; set; }
	}
}
