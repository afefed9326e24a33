/*
 * Holds the serialized fields of an audio object: a thumbnail, a name, a description and a file
 * reference for its contents. Every field is JsonRequired, so Newtonsoft rejects input where any
 * of them is missing or null. Each field starts non-null, so a fresh instance serializes as it is.
 */
using Newtonsoft.Json;
using BelleZa.SdcSchema.lanrefen.fs.v1_0_0;
using BelleZa.SdcSchema.lanrefen.generated;

namespace BelleZa.SdcSchema.lanrefen.art.v1_0_0;

[JsonObject]
public class SdcAudioObject : ISdcAudioObject {
  [JsonIgnore] public const string SdcStaticJsonType = "lanrefen.art:AudioObject-1.0.0";
  [JsonIgnore] public const string SdcBareTypeName = "AudioObject";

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

  [JsonIgnore] public string SdcJsonType => SdcAudioObject.SdcStaticJsonType;

  public SdcAudioObject() {}

  /// <summary>
  /// Thumbnail is cloned through its own Clone and cast back, so the copy does not share it; the
  /// other members are assigned directly.
  /// </summary>
  public virtual object Clone() {
    var sdcClone = new SdcAudioObject() {
      Thumbnail = (ISdcThumbnailObject) this.Thumbnail.Clone(), 
      Name = this.Name, 
      Description = this.Description, 
      Contents = this.Contents}
    ;

    return sdcClone;
  }
}
