/*
 * Concrete video artifact: a nested thumbnail object plus the artifact fields, all required and
 * given defaults, a Clone that copies the thumbnail in depth, and a fixed JSON type tag.
 */
using Newtonsoft.Json;
using System.ComponentModel;
using BelleZa.SdcSchema.lanrefen.fs.v1_0_0;

namespace BelleZa.SdcSchema.lanrefen.art.v1_0_0
{
	[JsonObject]
	public partial class SdcVideoObject : ISdcVideoObject
	{
		[JsonIgnore]
		public const string SdcStaticJsonType = "lanrefen.art:VideoObject-1.0.0";
		[JsonIgnore]
		public const string SdcBareTypeName = "VideoObject";

		[JsonProperty("thumbnail", Required = Required.Always)]
		public		ISdcThumbnailObject Thumbnail { get; set; } = new SdcThumbnailObject();

		[JsonProperty("name", Required = Required.Always)]
		public		string Name { get; set; } = "";

		[JsonProperty("description", Required = Required.Always)]
		public		string Description { get; set; } = "";

		[JsonProperty("contents", Required = Required.Always)]
		public		SdcFile__Ref Contents { get; set; } = SdcFile__Ref.Empty;


		public	SdcVideoObject()	{}

		/// <summary>
		/// The thumbnail goes through its own Clone rather than sharing the reference; the cast
		/// needs that Clone to return an ISdcThumbnailObject, and a null thumbnail throws here.
		/// </summary>
		public virtual object Clone() => new SdcVideoObject() {
			Thumbnail  = (ISdcThumbnailObject)this.Thumbnail.Clone(), 
			Name  = this.Name, 
			Description  = this.Description, 
			Contents  = this.Contents
		};

		[JsonIgnore]
		public string SdcJsonType => SdcStaticJsonType;
	}
}
