using System;
using Newtonsoft.Json;
using Newtonsoft.Json.Converters;
using BelleZa.SdcSchema.lanrefen.generated;
using BelleZa.SdcSchema;
using BelleZa.SdcSchema.lanrefen.fs;
using BelleZa.SdcSchema.lanrefen.fs.v1_0_0;
namespace BelleZa.SdcSchema.lanrefen.fs.v1_0_0 {
	[Newtonsoft.Json.JsonObjectAttribute()]
	public interface ISdcFileRemote : ISdcFile, ISdcDescriptor, BelleZa.SdcSchema.lanrefen.generated.ISdcSerializable, System.ICloneable {
		[Newtonsoft.Json.JsonProperty("size")]
		[Newtonsoft.Json.JsonRequired()]
		public UInt64 Size { get; set; }
		[Newtonsoft.Json.JsonProperty("remoteName")]
		[Newtonsoft.Json.JsonRequired()]
		public string RemoteName { get; set; }
		[Newtonsoft.Json.JsonProperty("remotePath")]
		[Newtonsoft.Json.JsonRequired()]
		public string RemotePath { get; set; }
		[Newtonsoft.Json.JsonProperty("checksum")]
		[Newtonsoft.Json.JsonRequired()]
		public string Checksum { get; set; }
		[Newtonsoft.Json.JsonProperty("uploadProgress", NullValueHandling = Newtonsoft.Json.NullValueHandling.Ignore)]
		public double? UploadProgress { get; set; }
	}
}
