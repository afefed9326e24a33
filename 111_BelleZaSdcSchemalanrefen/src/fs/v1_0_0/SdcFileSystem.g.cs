using System;
using System.ComponentModel;
using Newtonsoft.Json;
using Newtonsoft.Json.Converters;
using BelleZa.SdcSchema.lanrefen.generated;
using BelleZa.SdcSchema;
using BelleZa.SdcSchema.lanrefen.fs;
using BelleZa.SdcSchema.lanrefen.fs.v1_0_0;
namespace BelleZa.SdcSchema.lanrefen.fs.v1_0_0 {
	[Newtonsoft.Json.JsonObjectAttribute()]
	public interface ISdcFileSystem : BelleZa.SdcSchema.lanrefen.generated.ISdcSerializable, System.ICloneable {
		[Newtonsoft.Json.JsonProperty("description")]
		[Newtonsoft.Json.JsonRequired()]
		public string Description { get; set; }
		[Newtonsoft.Json.JsonProperty("root")]
		[Newtonsoft.Json.JsonRequired()]
		public BelleZa.SdcSchema.lanrefen.fs.v1_0_0.ISdcDirectory Root { get; set; }
	}
}
