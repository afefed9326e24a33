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
  /// Class representing Slot objects in the system. A mechanical property representing a slot type geometry.
  /// </summary>
  [JsonObject]
  public class SdcSlot : SdcGeometry
  {
    /// <summary>
    /// Length of slot.
    /// </summary>
    [JsonProperty("length")]
    public Double Length;

    /// <summary>
    /// Width of slot.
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
    /// Radius of the corners.
    /// </summary>
    [JsonProperty("cornerRadius")]
    public Double? CornerRadius;

    /// <summary>
    /// Center location of the surface.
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
    public SdcSlot() : base()
    {
    }

    /// <summary>
    /// Copy Constructor
    /// </summary>
    /// <param name="source">The SdcSlot object from which to copy.</param>
    public SdcSlot(SdcSlot source) : base(source)
    {
      // Vectors are cloned first so the copy owns its own Center and Normal. These two are
      // expected to be non-null; a null on the source throws here.
      Center = (SdcVector3) source.Center.Clone();
      Normal = (SdcVector3) source.Normal.Clone();

      // Scalar and nullable fields copy by value. A null Internal or a null CornerRadius stays
      // null on the copy, so an unset corner radius is never turned into zero.
      Length = source.Length;
      Width = source.Width;
      Internal = source.Internal;
      // AngleVector may be absent. Null is passed through, and otherwise the vector is cloned so
      // edits on the copy do not reach the source.
      AngleVector = source.AngleVector != null ? (SdcVector3) source.AngleVector.Clone() : null;
      CornerRadius = source.CornerRadius;
    }

    /// <summary>
    /// Creates a copy of the object.
    /// </summary>
    /// <returns>A copy of the object.</returns>
    public override Object Clone()
    {
      // Returns a new SdcSlot built by the copy constructor, so every vector is independent of
      // this instance.
      return new SdcSlot(this);
    }

    /// <summary>
    /// The type the object will be serialized with.
    /// </summary>
    protected override String SdcJsonType => "cruiser.lanrefen.mg:Slot-1.0.0";
  }

  /// <summary>
  /// Class representing a reference to an SdcSlot object in the system.
  /// </summary>
  public class SdcSlotRef : SdcGeometryRef
  {
    /// <summary>
    /// Copy constructor
    /// </summary>
    /// <param name="source">Reference to be copied from</param>
    public SdcSlotRef(SdcSlotRef source) : base(source) { }

    /// <summary>
    /// Conversion constructor from string
    /// </summary>
    /// <param name="source">String to convert to an SdcSlotRef</param>
    public SdcSlotRef(string source) : base(source) { }

    /// <summary>
    /// Default constructor
    /// </summary>
    public SdcSlotRef() : base("SLOT", Guid.NewGuid()) { }

    /// <summary>
    /// Conversion constructor from an SdcGeometryRef object
    /// </summary>
    /// <param name="source">SdcGeometryRef to convert</param>
    public SdcSlotRef(SdcGeometryRef source) : base(source) { }

    /// <summary>
    /// Conversion constructor from an SdcRef object
    /// </summary>
    /// <param name="source">SdcRef to convert</param>
    public SdcSlotRef(SdcRef source) : base(source) { }

    /// <summary>
    /// Conversion constructor from a Guid
    /// </summary>
    /// <param name="source">Guid to convert</param>
    public SdcSlotRef(Guid source) : base("SLOT", source) { }

    /// <summary>
    /// A "null" SdcSlotRef that holds a value unlikely to ever match that of any actual SdcSlot 
    /// that might be in the current domain.
    /// </summary>
    public new static SdcSlotRef Empty = new SdcSlotRef(Guid.Empty);
  }
}
