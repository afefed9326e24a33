using System;
using Newtonsoft.Json;
using Newtonsoft.Json.Converters;
using BelleZa.SdcSchema.lanrefen.generated;
using BelleZa.SdcSchema;
using BelleZa.SdcSchema.lanrefen.fs;
using BelleZa.SdcSchema.lanrefen.fs.v1_0_0;
namespace BelleZa.SdcSchema.lanrefen.fs.v1_0_0 {
	[Newtonsoft.Json.JsonObjectAttribute()]
	public interface ISdcDescriptor : BelleZa.SdcSchema.lanrefen.generated.ISdcSerializable, System.ICloneable {
		[Newtonsoft.Json.JsonProperty("createdBy")]
		[Newtonsoft.Json.JsonRequired()]
		public string CreatedBy { get; set; }
		[Newtonsoft.Json.JsonProperty("created")]
		[Newtonsoft.Json.JsonRequired()]
		public BelleZa.SdcSchema.lanrefen.v1_0_0.ISdcDateTime Created { get; set; }
	}
}
