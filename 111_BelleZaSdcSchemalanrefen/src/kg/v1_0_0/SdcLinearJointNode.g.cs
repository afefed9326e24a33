using System;
using Newtonsoft.Json;
using Newtonsoft.Json.Converters;
using BelleZa.SdcSchema.lanrefen.generated;
using BelleZa.SdcSchema;
using BelleZa.SdcSchema.lanrefen.kg;
using BelleZa.SdcSchema.lanrefen.kg.v1_0_0;
namespace BelleZa.SdcSchema.lanrefen.kg.v1_0_0 {
	[Newtonsoft.Json.JsonObjectAttribute()]
	public interface ISdcLinearJointNode : ISdcJointNodeBase, ISdcNode, BelleZa.SdcSchema.lanrefen.generated.ISdcSerializable, BelleZa.SdcSchema.lanrefen.generated.IRefable, System.ICloneable {
		[Newtonsoft.Json.JsonProperty("designValue")]
		[Newtonsoft.Json.JsonRequired()]
		public double DesignValue { get; set; }
		[Newtonsoft.Json.JsonProperty("value")]
		[Newtonsoft.Json.JsonRequired()]
		public double Value { get; set; }
		[Newtonsoft.Json.JsonProperty("parkValue", NullValueHandling = Newtonsoft.Json.NullValueHandling.Ignore)]
		public double? ParkValue { get; set; }
	}
}
