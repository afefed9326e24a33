/*
 * Holds the serialized fields of a digital document: file type, name, description and a file
 * reference for its contents. All four are JsonRequired, so deserialization fails when any is
 * missing or null, and their defaults keep a new instance non-null.
 */
using Newtonsoft.Json;
using BelleZa.SdcSchema.lanrefen.fs.v1_0_0;
using BelleZa.SdcSchema.lanrefen.generated;

namespace BelleZa.SdcSchema.lanrefen.art.v1_0_0;

[JsonObject]
public class SdcDigitalDocument : ISdcDigitalDocument {
  [JsonIgnore] public const string SdcStaticJsonType = "lanrefen.art:DigitalDocument-1.0.0";
  [JsonIgnore] public const string SdcBareTypeName = "DigitalDocument";

  [JsonProperty("fileType")]
  [JsonRequired]
  public string FileType { get; set; } = "";

  [JsonProperty("name")]
  [JsonRequired]
  public string Name { get; set; } = "";

  [JsonProperty("description")]
  [JsonRequired]
  public string Description { get; set; } = "";

  [JsonProperty("contents")]
  [JsonRequired]
  public SdcFile__Ref Contents { get; set; } = SdcFile__Ref.Empty;

  [JsonIgnore] public string SdcJsonType => SdcDigitalDocument.SdcStaticJsonType;

  public SdcDigitalDocument() {}

  /// <summary>
  /// There is no nested object among the members, so Clone assigns each one directly.
  /// </summary>
  public virtual object Clone() {
    var sdcClone = new SdcDigitalDocument() {
      FileType = this.FileType, 
      Name = this.Name, 
      Description = this.Description, 
      Contents = this.Contents}
    ;

    return sdcClone;
  }
}
