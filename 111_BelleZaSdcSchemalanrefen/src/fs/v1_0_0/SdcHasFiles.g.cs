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
	public interface ISdcHasFiles : BelleZa.SdcSchema.lanrefen.generated.ISdcSerializable, System.ICloneable {
		[Newtonsoft.Json.JsonProperty("files", NullValueHandling = Newtonsoft.Json.NullValueHandling.Ignore)]
		public List<SdcDescriptor__Ref> Files { get; }
	}
}
