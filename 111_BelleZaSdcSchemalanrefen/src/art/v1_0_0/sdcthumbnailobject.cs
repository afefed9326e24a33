/*
 * Concrete thumbnail artifact: the three required artifact fields with non-null defaults, a Clone
 * that copies them into a new instance, and a fixed JSON type tag.
 */
using Newtonsoft.Json;
using System.ComponentModel;
using BelleZa.SdcSchema.lanrefen.fs.v1_0_0;

namespace BelleZa.SdcSchema.lanrefen.art.v1_0_0
{
	[JsonObject]
	public partial class SdcThumbnailObject : ISdcThumbnailObject
	{
		[JsonIgnore]
		public const string SdcStaticJsonType = "lanrefen.art:ThumbnailObject-1.0.0";
		[JsonIgnore]
		public const string SdcBareTypeName = "ThumbnailObject";

		/// <summary>
		/// The empty-text and SdcFile__Ref.Empty defaults keep a new object serializable, since
		/// Required.Always rejects null on write as well as on read.
		/// </summary>
		[JsonProperty("name", Required = Required.Always)]
		public		string Name { get; set; } = "";

		[JsonProperty("description", Required = Required.Always)]
		public		string Description { get; set; } = "";

		[JsonProperty("contents", Required = Required.Always)]
		public		SdcFile__Ref Contents { get; set; } = SdcFile__Ref.Empty;


		public	SdcThumbnailObject()	{}

		public virtual object Clone() => new SdcThumbnailObject() {
			Name  = this.Name, 
			Description  = this.Description, 
			Contents  = this.Contents
		};

		[JsonIgnore]
		public string SdcJsonType => SdcStaticJsonType;
	}
}
