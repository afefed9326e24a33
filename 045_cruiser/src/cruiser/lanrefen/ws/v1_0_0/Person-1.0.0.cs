#nullable disable

using System;
using cruiser.generated;
using cruiser.lanrefen.st.v1_0_0;
using cruiser.lanrefen.ws.v1_0_0;
using Newtonsoft.Json;
using Newtonsoft.Json.Linq;

namespace cruiser.lanrefen.ws.v1_0_0
{
  /// <summary>
  /// Class for storing person-related information.
  /// </summary>
  [JsonObject]
  public class SdcPerson : SdcBase
  {
    /// <summary>
    /// User name.
    /// </summary>
    [JsonProperty("user")]
    public String User = "";

    /// <summary>
    /// Organization to which this person belongs.
    /// </summary>
    [JsonProperty("organization")]
    public SdcOrganization Organization = new SdcOrganization();

    /// <summary>
    /// Basic Constructor
    /// </summary>
    public SdcPerson() : base()
    {
    }

    /// <summary>
    /// Copy Constructor
    /// </summary>
    /// <param name="source">The SdcPerson object from which to copy.</param>
    public SdcPerson(SdcPerson source) : base(source)
    {
      // User is an immutable string and is shared by assignment.
      User = source.User;
      // The organization is cloned, but through SdcOrganization's copy, which shares its
      // SdcOrganizationRef key. The two persons therefore hold separate organization objects that
      // have the same identity. A null Organization on the source throws here.
      Organization = (SdcOrganization) source.Organization.Clone();
    }

    /// <summary>
    /// Creates a copy of the object.
    /// </summary>
    /// <returns>A copy of the object.</returns>
    public virtual Object Clone()
    {
      // Virtual clone built on the copy constructor, so the copied person owns its own
      // SdcOrganization object.
      return new SdcPerson(this);
    }

    /// <summary>
    /// The type the object will be serialized with.
    /// </summary>
    protected override String SdcJsonType => "cruiser.lanrefen.ws:Person-1.0.0";
  }

  /// <summary>
  /// Class representing a reference to an SdcPerson object in the system.
  /// </summary>
  public class SdcPersonRef : SdcRef
  {
    /// <summary>
    /// Copy constructor
    /// </summary>
    /// <param name="source">Reference to be copied from</param>
    public SdcPersonRef(SdcPersonRef source) : base(source) { }

    /// <summary>
    /// Conversion constructor from string
    /// </summary>
    /// <param name="source">String to convert to an SdcPersonRef</param>
    public SdcPersonRef(string source) : base(source) { }

    /// <summary>
    /// Default constructor
    /// </summary>
    public SdcPersonRef() : base("PERSON", Guid.NewGuid()) { }

    /// <summary>
    /// Conversion constructor from an SdcRef object
    /// </summary>
    /// <param name="source">SdcRef to convert</param>
    public SdcPersonRef(SdcRef source) : base(source) { }

    /// <summary>
    /// Conversion constructor from a Guid
    /// </summary>
    /// <param name="source">Guid to convert</param>
    public SdcPersonRef(Guid source) : base("PERSON", source) { }

    /// <summary>
    /// A "null" SdcPersonRef that holds a value unlikely to ever match that of any actual SdcPerson 
    /// that might be in the current domain.
    /// </summary>
    public new static SdcPersonRef Empty = new SdcPersonRef(Guid.Empty);
  }
}
