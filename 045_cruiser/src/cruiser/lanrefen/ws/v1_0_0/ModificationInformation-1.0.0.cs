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
  /// Class for storing modification-related information.
  /// </summary>
  [JsonObject]
  public class SdcModificationInformation : SdcBase
  {
    /// <summary>
    /// Who made the modification.
    /// </summary>
    [JsonProperty("by")]
    public SdcPerson By = new SdcPerson();

    /// <summary>
    /// When the modification was made.
    /// </summary>
    [JsonProperty("timestamp")]
    public SdcTimestamp Timestamp = new SdcTimestamp();

    /// <summary>
    /// User comments about the modification.
    /// </summary>
    [JsonProperty("comments")]
    public String Comments = "";

    /// <summary>
    /// Basic Constructor
    /// </summary>
    public SdcModificationInformation() : base()
    {
    }

    /// <summary>
    /// Copy Constructor
    /// </summary>
    /// <param name="source">The SdcModificationInformation object from which to copy.</param>
    public SdcModificationInformation(SdcModificationInformation source) : base(source)
    {
      // By and Timestamp are cloned so the copy does not share them with the source. Either one
      // being null on the source throws here.
      By = (SdcPerson) source.By.Clone();
      Timestamp = (SdcTimestamp) source.Timestamp.Clone();
      // Comments is an immutable string, so plain assignment is enough.
      Comments = source.Comments;
    }

    /// <summary>
    /// Creates a copy of the object.
    /// </summary>
    /// <returns>A copy of the object.</returns>
    public virtual Object Clone()
    {
      // This is virtual here rather than an override, unlike the geometry classes. Copying goes
      // through the copy constructor, so By and Timestamp come out deep-copied.
      return new SdcModificationInformation(this);
    }

    /// <summary>
    /// The type the object will be serialized with.
    /// </summary>
    protected override String SdcJsonType => "cruiser.lanrefen.ws:ModificationInformation-1.0.0";
  }

  /// <summary>
  /// Class representing a reference to an SdcModificationInformation object in the system.
  /// </summary>
  public class SdcModificationInformationRef : SdcRef
  {
    /// <summary>
    /// Copy constructor
    /// </summary>
    /// <param name="source">Reference to be copied from</param>
    public SdcModificationInformationRef(SdcModificationInformationRef source) : base(source) { }

    /// <summary>
    /// Conversion constructor from string
    /// </summary>
    /// <param name="source">String to convert to an SdcModificationInformationRef</param>
    public SdcModificationInformationRef(string source) : base(source) { }

    /// <summary>
    /// Default constructor
    /// </summary>
    public SdcModificationInformationRef() : base("MODIFICATIONINFORMATION", Guid.NewGuid()) { }

    /// <summary>
    /// Conversion constructor from an SdcRef object
    /// </summary>
    /// <param name="source">SdcRef to convert</param>
    public SdcModificationInformationRef(SdcRef source) : base(source) { }

    /// <summary>
    /// Conversion constructor from a Guid
    /// </summary>
    /// <param name="source">Guid to convert</param>
    public SdcModificationInformationRef(Guid source) : base("MODIFICATIONINFORMATION", source) { }

    /// <summary>
    /// A "null" SdcModificationInformationRef that holds a value unlikely to ever match that of any actual SdcModificationInformation 
    /// that might be in the current domain.
    /// </summary>
    public new static SdcModificationInformationRef Empty = new SdcModificationInformationRef(Guid.Empty);
  }
}
