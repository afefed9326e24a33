using System;
using System.Collections.Generic;
using Newtonsoft.Json;
using Newtonsoft.Json.Converters;
using BelleZa.SdcSchema.lanrefen.generated;
using BelleZa.SdcSchema;
using BelleZa.SdcSchema.lanrefen.fs;
using BelleZa.SdcSchema.lanrefen.fs.v1_0_0;
namespace BelleZa.SdcSchema.lanrefen.fs.v1_0_0 {
	[Newtonsoft.Json.JsonObjectAttribute()]
	public interface ISdcFile : ISdcDescriptor, BelleZa.SdcSchema.lanrefen.generated.ISdcSerializable, System.ICloneable {
		[Newtonsoft.Json.JsonProperty("references", NullValueHandling = Newtonsoft.Json.NullValueHandling.Ignore)]
		public List<SdcFile__Ref> References { get; }
		[Newtonsoft.Json.JsonProperty("mimeType")]
		[Newtonsoft.Json.JsonRequired()]
		public string MimeType { get; set; }
	}
}
