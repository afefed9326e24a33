using System;
using System.Collections.Generic;
using System.Linq;
using Newtonsoft.Json;
using BelleZa.SdcSchema.lanrefen.generated;

namespace BelleZa.SdcSchema.lanrefen.rt.v1_0_0;

/// <summary>
/// A Specification for a SET that is serialized in JSON
/// </summary>
[JsonObject]
public class SdcSetSerialized : ISdcSetSerialized, ISdcSetBase, ISdcSerializable, ICloneable
{
    /// <summary>
    /// The sdc json type for this class is of the form:  "lanrefen.rt:SetSerialized-1.0.0"
    /// </summary>
    [JsonIgnore]
    public const string SdcStaticJsonType = "lanrefen.rt:SetSerialized-1.0.0";

    /// <summary>
    /// The Bare type name for this class is: SetSerialized
    /// </summary>
    [JsonIgnore]
    public const string SdcBareTypeName = "SetSerialized";

    /// <summary>
    /// The string* value that represents the map of measure groups named in the members set. The number of groups
    /// occurring in the map must match the size property. Though this is not strictly a SET in the formal sense (which
    /// has no implied or stated ordering over the members), this list of named measure groups is implied as having an
    /// order such that two lists which have the same members, but different order MUST be seen as having different
    /// values for Requirement level testing
    /// </summary>
    [JsonProperty("map", NullValueHandling = NullValueHandling.Ignore)]
    public List<long>Map { get; set; } = new();

    /// <summary>
    /// The (public) name of this instance which SHOULD be unique across all names for other SETSSPECIFICATIONs.
    /// </summary>
    [JsonProperty("name")]
    [JsonRequired]
    public string Name { get; set; } = "";

    /// <summary>
    /// Optionally indicates that this SET is a subSet of some other set, specified by a reference from such a super set
    /// to this sub set
    /// </summary>
    [JsonProperty("isSubsetOf")]
    [JsonRequired]
    public SdcSet__Ref IsSubsetOf { get; set; } = SdcSet__Ref.Empty;

    /// <summary>
    /// As a convention we define specific initialization and then a single default init
    /// </summary>
    public SdcSetSerialized() : base() {
    }

    #region ISdc_ member handling

    /// <summary>
    /// Creates a copy of this instance
    /// </summary>
    public virtual object Clone() {
      // Map is copied into a new list so edits to the clone's map leave this instance untouched;
      // IsSubsetOf is a value-type reference and is copied by assignment.
      return new SdcSetSerialized() {
          Size = Size,
          Map = Map.ToList(),
          Name = Name,
          IsSubsetOf = IsSubsetOf
      };
    }

    /// <summary>
    /// Ignored by JSON so the type tag is never written as a property; it always returns the
    /// constant for this class.
    /// </summary>
    [JsonIgnore]
    public string SdcJsonType { get { return SdcStaticJsonType; } }

    #endregion ISdc_ member handling

    /// <summary>
    /// Even if not specified concretely in the SDC, most automated types will include hinting for a simple value
    /// semantics by providing a settable/gettable for the case where all required parameters are provided, and for the
    /// default constructible case
    /// </summary>
    [JsonProperty("size")]
    [JsonRequired]
    public long Size { get; set; }

}
