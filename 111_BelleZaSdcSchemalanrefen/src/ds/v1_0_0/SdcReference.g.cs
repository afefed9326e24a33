using System;
using Newtonsoft.Json;
using Newtonsoft.Json.Converters;
using BelleZa.SdcSchema.lanrefen.generated;
using BelleZa.SdcSchema;
using BelleZa.SdcSchema.lanrefen.ds;
using BelleZa.SdcSchema.lanrefen.ds.v1_0_0;
namespace BelleZa.SdcSchema.lanrefen.ds.v1_0_0 {
	[Newtonsoft.Json.JsonObjectAttribute()]
	public interface ISdcReference : ISdcAbstract, BelleZa.SdcSchema.lanrefen.generated.ISdcSerializable, System.ICloneable {
		[Newtonsoft.Json.JsonProperty("value")]
		[Newtonsoft.Json.JsonRequired()]
		public Sdc__Ref Value { get; set; }
	}
}
