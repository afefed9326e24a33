#nullable disable

using System;
using cruiser.generated;
using cruiser.lanrefen.st.v1_0_0;
using cruiser.lanrefen.mt.v1_0_0;
using cruiser.lanrefen.ws.v1_0_0;
using cruiser.lanrefen.mg.v1_0_0;
using Newtonsoft.Json;
using Newtonsoft.Json.Linq;

namespace cruiser.lanrefen.mg.v1_0_0
{
  /// <summary>
  /// Class representing Notch objects in the system. A mechanical property representing a notch type geometry.
  /// </summary>
  [JsonObject]
  public class SdcNotch : SdcGeometry
  {
    /// <summary>
    /// Length of notch.
    /// </summary>
    [JsonProperty("length")]
    public Double Length;

    /// <summary>
    /// Width of notch.
    /// </summary>
    [JsonProperty("width")]
    public Double Width;

    /// <summary>
    /// Specifies whether the geometry is internal (true) or external (false).
    /// </summary>
    [JsonProperty("internal")]
    public Boolean? Internal;

    /// <summary>
    /// Direction axis of geometry. Direction may be none or any two of three vectors normal, cross, end.
    /// </summary>
    [JsonProperty("angleVector")]
    public SdcVector3 AngleVector;

    /// <summary>
    /// Center location of surface.
    /// </summary>
    [JsonProperty("center")]
    public SdcVector3 Center = new SdcVector3();

    /// <summary>
    /// Normal vector of surface.
    /// </summary>
    [JsonProperty("normal")]
    public SdcVector3 Normal = new SdcVector3();

    /// <summary>
    /// Basic Constructor
    /// </summary>
    public SdcNotch() : base()
    {
    }

    /// <summary>
    /// Copy Constructor
    /// </summary>
    /// <param name="source">The SdcNotch object from which to copy.</param>
    public SdcNotch(SdcNotch source) : base(source)
    {
      // Center and Normal are cloned rather than shared, so changing a vector on the copy leaves
      // the source untouched. Both are assumed non-null, because the field initializers always set
      // them; a source whose Center or Normal was set to null makes this line throw.
      Center = (SdcVector3) source.Center.Clone();
      Normal = (SdcVector3) source.Normal.Clone();

      // Doubles and the nullable Boolean are value types, so plain assignment already gives the
      // copy its own values. A null Internal stays null rather than turning into false.
      Length = source.Length;
      Width = source.Width;
      Internal = source.Internal;
      // AngleVector starts out null and may stay unset, so it is checked before cloning. A null
      // source value gives a null copy instead of throwing or producing a default vector.
      AngleVector = source.AngleVector != null ? (SdcVector3) source.AngleVector.Clone() : null;
    }

    /// <summary>
    /// Creates a copy of the object.
    /// </summary>
    /// <returns>A copy of the object.</returns>
    public override Object Clone()
    {
      // Goes through the copy constructor, so the clone is deep for every vector field and base
      // state is copied by the base constructor chain.
      return new SdcNotch(this);
    }

    /// <summary>
    /// The type the object will be serialized with.
    /// </summary>
    protected override String SdcJsonType => "cruiser.lanrefen.mg:Notch-1.0.0";
  }

  /// <summary>
  /// Class representing a reference to an SdcNotch object in the system.
  /// </summary>
  public class SdcNotchRef : SdcGeometryRef
  {
    /// <summary>
    /// Copy constructor
    /// </summary>
    /// <param name="source">Reference to be copied from</param>
    public SdcNotchRef(SdcNotchRef source) : base(source) { }

    /// <summary>
    /// Conversion constructor from string
    /// </summary>
    /// <param name="source">String to convert to an SdcNotchRef</param>
    public SdcNotchRef(string source) : base(source) { }

    /// <summary>
    /// Default constructor
    /// </summary>
    public SdcNotchRef() : base("NOTCH", Guid.NewGuid()) { }

    /// <summary>
    /// Conversion constructor from an SdcGeometryRef object
    /// </summary>
    /// <param name="source">SdcGeometryRef to convert</param>
    public SdcNotchRef(SdcGeometryRef source) : base(source) { }

    /// <summary>
    /// Conversion constructor from an SdcRef object
    /// </summary>
    /// <param name="source">SdcRef to convert</param>
    public SdcNotchRef(SdcRef source) : base(source) { }

    /// <summary>
    /// Conversion constructor from a Guid
    /// </summary>
    /// <param name="source">Guid to convert</param>
    public SdcNotchRef(Guid source) : base("NOTCH", source) { }

    /// <summary>
    /// A "null" SdcNotchRef that holds a value unlikely to ever match that of any actual SdcNotch 
    /// that might be in the current domain.
    /// </summary>
    public new static SdcNotchRef Empty = new SdcNotchRef(Guid.Empty);
  }
}
