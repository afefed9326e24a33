/*
 * Holds the serialized fields of an image object: thumbnail, name, description and a file
 * reference for the image contents. Each field is JsonRequired, so Newtonsoft refuses input where
 * any is absent or null, and each starts non-null.
 */
using Newtonsoft.Json;
using BelleZa.SdcSchema.lanrefen.fs.v1_0_0;
using BelleZa.SdcSchema.lanrefen.generated;

namespace BelleZa.SdcSchema.lanrefen.art.v1_0_0;

[JsonObject]
public class SdcImageObject : ISdcImageObject {
  [JsonIgnore] public const string SdcStaticJsonType = "lanrefen.art:ImageObject-1.0.0";
  [JsonIgnore] public const string SdcBareTypeName = "ImageObject";

  [JsonProperty("thumbnail")]
  [JsonRequired]
  public ISdcThumbnailObject Thumbnail { get; set; } = new SdcThumbnailObject();

  [JsonProperty("name")]
  [JsonRequired]
  public string Name { get; set; } = "";

  [JsonProperty("description")]
  [JsonRequired]
  public string Description { get; set; } = "";

  [JsonProperty("contents")]
  [JsonRequired]
  public SdcFile__Ref Contents { get; set; } = SdcFile__Ref.Empty;

  [JsonIgnore] public string SdcJsonType => SdcImageObject.SdcStaticJsonType;

  public SdcImageObject() {}

  /// <summary>
  /// The thumbnail is cloned through its own Clone, so the copy does not share that object; the
  /// strings and Contents are assigned directly.
  /// </summary>
  public virtual object Clone() {
    var sdcClone = new SdcImageObject() {
      Thumbnail = (ISdcThumbnailObject) this.Thumbnail.Clone(), 
      Name = this.Name, 
      Description = this.Description, 
      Contents = this.Contents}
    ;

    return sdcClone;
  }
}
