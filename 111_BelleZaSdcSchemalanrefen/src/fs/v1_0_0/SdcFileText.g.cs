using System;
using Newtonsoft.Json;
using Newtonsoft.Json.Converters;
using BelleZa.SdcSchema.lanrefen.generated;
using BelleZa.SdcSchema;
using BelleZa.SdcSchema.lanrefen.fs;
using BelleZa.SdcSchema.lanrefen.fs.v1_0_0;
namespace BelleZa.SdcSchema.lanrefen.fs.v1_0_0 {
	[Newtonsoft.Json.JsonObjectAttribute()]
	public interface ISdcFileText : ISdcFile, ISdcDescriptor, BelleZa.SdcSchema.lanrefen.generated.ISdcSerializable, System.ICloneable {
		[Newtonsoft.Json.JsonProperty("contents")]
		[Newtonsoft.Json.JsonRequired()]
		public string Contents { get; set; }
		[Newtonsoft.Json.JsonProperty("includeBom")]
		[Newtonsoft.Json.JsonRequired()]
		public bool IncludeBom { get; set; }
		[Newtonsoft.Json.JsonProperty("encoding")]
		public SdcEnum_Encoding__SdcFileText Encoding { get; set; }
	}
}
