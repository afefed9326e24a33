using System;
using Newtonsoft.Json;
using Newtonsoft.Json.Converters;
using BelleZa.SdcSchema.lanrefen.generated;
using BelleZa.SdcSchema;
using BelleZa.SdcSchema.lanrefen.ds;
using BelleZa.SdcSchema.lanrefen.ds.v1_0_0;
namespace BelleZa.SdcSchema.lanrefen.ds.v1_0_0 {
	[Newtonsoft.Json.JsonObjectAttribute()]
	public interface ISdcInt64 : ISdcAbstract, BelleZa.SdcSchema.lanrefen.generated.ISdcSerializable, System.ICloneable {
		[Newtonsoft.Json.JsonProperty("value", NullValueHandling = Newtonsoft.Json.NullValueHandling.Ignore)]
		public long? Value { get; set; }
		[Newtonsoft.Json.JsonProperty("nominal", NullValueHandling = Newtonsoft.Json.NullValueHandling.Ignore)]
		public long? Nominal { get; set; }
		[Newtonsoft.Json.JsonProperty("min", NullValueHandling = Newtonsoft.Json.NullValueHandling.Ignore)]
		public long? Min { get; set; }
		[Newtonsoft.Json.JsonProperty("max", NullValueHandling = Newtonsoft.Json.NullValueHandling.Ignore)]
		public long? Max { get; set; }
	}
}
