#nullable disable

using System;
using System.Collections.Generic;
using cruiser.generated;
using cruiser.lanrefen.st.v1_0_0;
using cruiser.lanrefen.prd.v1_0_0;
using cruiser.lanrefen.ws.v1_0_0;
using Newtonsoft.Json;
using Newtonsoft.Json.Linq;

namespace cruiser.lanrefen.ws.v1_0_0
{
  /// <summary>
  /// Class representing authoring information.
  /// </summary>
  [JsonObject]
  public class SdcAuthoringInformation : SdcBusinessEntity
  {
    /// <summary>
    /// Organization that created this item.
    /// </summary>
    [JsonProperty("publisher")]
    public SdcOrganizationRef Publisher = new SdcOrganizationRef();

    /// <summary>
    /// Copyright information for this item.
    /// </summary>
    [JsonProperty("copyright")]
    public String Copyright = "";

    /// <summary>
    /// List of modification times and users.
    /// </summary>
    [JsonProperty("modifications")]
    public System.Collections.Generic.List<SdcModificationInformation> Modifications = new System.Collections.Generic.List<SdcModificationInformation>();

    /// <summary>
    /// A dictionary of SdcComments containing information about changes or annotation.
    /// </summary>
    [JsonProperty("comments")]
    public System.Collections.Generic.Dictionary<String, SdcComment> Comments = new System.Collections.Generic.Dictionary<String, SdcComment>();

    /// <summary>
    /// The version.
    /// </summary>
    [JsonProperty("version")]
    public String Version = "";

    /// <summary>
    /// Application used to create this item.
    /// </summary>
    [JsonProperty("creationApplication")]
    public String CreationApplication = "";

    /// <summary>
    /// Version of the creation application used to create this item.
    /// </summary>
    [JsonProperty("applicationVersion")]
    public String ApplicationVersion = "";

    /// <summary>
    /// Basic Constructor
    /// </summary>
    public SdcAuthoringInformation() : base()
    {
    }

    /// <summary>
    /// Copy Constructor
    /// </summary>
    /// <param name="source">The SdcAuthoringInformation object from which to copy.</param>
    public SdcAuthoringInformation(SdcAuthoringInformation source) : base(source)
    {
      // Publisher is shared with the source, not cloned, so both objects point at the same
      // organization reference instance.
      Publisher = source.Publisher;
      Copyright = source.Copyright;
      // A new list is built, but the SdcModificationInformation items are the same instances as in
      // the source. Editing an entry through the copy changes the original too.
      Modifications = new System.Collections.Generic.List<SdcModificationInformation>(source.Modifications);
      // A new dictionary is built with the same keys, but the SdcComment values are shared with
      // the source, not cloned.
      Comments = new System.Collections.Generic.Dictionary<String, SdcComment>(source.Comments);
      // Strings are immutable, so sharing them by assignment is enough for an independent copy.
      Version = source.Version;
      CreationApplication = source.CreationApplication;
      ApplicationVersion = source.ApplicationVersion;
    }

    /// <summary>
    /// Creates a copy of the object.
    /// </summary>
    /// <returns>A copy of the object.</returns>
    public override Object Clone()
    {
      // The clone has its own list and dictionary, but their contents and the Publisher reference
      // are shared with this instance.
      return new SdcAuthoringInformation(this);
    }

    /// <summary>
    /// The type the object will be serialized with.
    /// </summary>
    protected override String SdcJsonType => "cruiser.lanrefen.ws:AuthoringInformation-1.0.0";
  }
}
