using System;
using System.Collections.Generic;
using System.Linq;
using Newtonsoft.Json;
using BelleZa.SdcSchema.lanrefen.generated;

namespace BelleZa.SdcSchema.lanrefen.prd.v1_0_0;

/// <summary>
/// The authoring information: name, version, copyright, owner, etc.
/// </summary>
[JsonObject]
public class SdcAuthoringInformation : ISdcAuthoringInformation, ISdcBusinessEntity, ISdcBusinessEntityAbstract, ISdcSerializable, ICloneable
{
    /// <summary>
    /// The sdc json type for this class is of the form:  "lanrefen.prd:AuthoringInformation-1.0.0"
    /// </summary>
    [JsonIgnore]
    public const string SdcStaticJsonType = "lanrefen.prd:AuthoringInformation-1.0.0";

    /// <summary>
    /// The Bare type name for this class is: AuthoringInformation
    /// </summary>
    [JsonIgnore]
    public const string SdcBareTypeName = "AuthoringInformation";

    /// <summary>
    /// The organization that has the official responsibility for publishing this schema
    /// </summary>
    [JsonProperty("publisher")]
    [JsonRequired]
    public SdcOrganization__Ref Publisher { get; set; } = SdcOrganization__Ref.Empty;

    /// <summary>
    /// String* value that specifies the copyright applicable to this SDC Package.
    /// </summary>
    [JsonProperty("copyright")]
    [JsonRequired]
    public string Copyright { get; set; } = "";

    /// <summary>
    /// An array of record of the modifications to this schema package since its initial creation
    /// </summary>
    [JsonProperty("modifications", NullValueHandling = NullValueHandling.Ignore)]
    public List<ISdcModificationInformation>Modifications { get; set; } = new();

    /// <summary>
    /// A collection of elemental comments named by their parameter names: some of these MUST be present
    /// </summary>
    [JsonProperty("comments")]
    public Dictionary<string, ISdcComment>Comments { get; set; } = new();

    /// <summary>
    /// The publisher's version for this schema package.  The value will have major, minor and patch and a 'final'
    /// optinal portion.
    /// </summary>
    [JsonProperty("version")]
    [JsonRequired]
    public string Version { get; set; } = "";

    /// <summary>
    /// This is the application version of the tooling that was used to produce the schema package. 
    /// </summary>
    [JsonProperty("creationApplication")]
    [JsonRequired]
    public string CreationApplication { get; set; } = "";

    /// <summary>
    /// Required; the version of the creating application. An empty string is the default until set.
    /// </summary>
    [JsonProperty("applicationVersion")]
    [JsonRequired]
    public string ApplicationVersion { get; set; } = "";

    /// <summary>
    /// This is the title for this revision of the schema.
    /// </summary>
    [JsonProperty("name")]
    [JsonRequired]
    public string Name { get; set; } = "";

    /// <summary>
    /// As a convention we define specific initialization and then a single default init
    /// </summary>
    public SdcAuthoringInformation() : base() {
    }

    #region ISdc_ member handling

    /// <summary>
    /// Creates a copy of this instance
    /// </summary>
    public virtual object Clone() {
      // Modifications and Comments are shallow copies: the list and dictionary are new, but their
      // items are the same objects, so changing an item also changes it in the original.
      return new SdcAuthoringInformation() {
          Publisher = Publisher,
          Copyright = Copyright,
          Modifications = Modifications.ToList(),
          Comments = Comments.ToDictionary(entry => entry.Key, entry => entry.Value),
          Version = Version,
          CreationApplication = CreationApplication,
          ApplicationVersion = ApplicationVersion,
          Name = Name
      };
    }

    /// <summary>
    /// Not serialized; it always returns the class's fixed JSON type constant.
    /// </summary>
    [JsonIgnore]
    public string SdcJsonType { get { return SdcStaticJsonType; } }

    #endregion ISdc_ member handling
}
