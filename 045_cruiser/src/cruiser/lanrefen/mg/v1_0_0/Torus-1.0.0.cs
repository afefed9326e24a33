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
  /// Class representing Torus objects in the system. A mechanical property representing a toroidal surface.
  /// </summary>
  [JsonObject]
  public class SdcTorus : SdcSurface
  {
    /// <summary>
    /// Major Diameter from the center.
    /// </summary>
    [JsonProperty("majorDiameter")]
    public Double MajorDiameter;

    /// <summary>
    /// Minor Diameter from the center.
    /// </summary>
    [JsonProperty("minorDiameter")]
    public Double MinorDiameter;

    /// <summary>
    /// Starting angle in radians.
    /// </summary>
    [JsonProperty("startAngle")]
    public Double StartAngle;

    /// <summary>
    /// Ending angle in radians.
    /// </summary>
    [JsonProperty("endAngle")]
    public Double EndAngle;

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
    public SdcTorus() : base()
    {
    }

    /// <summary>
    /// Copy Constructor
    /// </summary>
    /// <param name="source">The SdcTorus object from which to copy.</param>
    public SdcTorus(SdcTorus source) : base(source)
    {
      // The two always-initialized vectors are cloned so the torus copy never aliases the source's
      // Center or Normal. A null on the source throws here.
      Center = (SdcVector3) source.Center.Clone();
      Normal = (SdcVector3) source.Normal.Clone();

      // Both diameters and both angles are plain doubles copied as they are. Nothing checks that
      // MinorDiameter is smaller than MajorDiameter, or that the angles are ordered.
      MajorDiameter = source.MajorDiameter;
      MinorDiameter = source.MinorDiameter;
      StartAngle = source.StartAngle;
      EndAngle = source.EndAngle;
      // A nullable Boolean copies by value, and null stays null.
      Internal = source.Internal;
      // AngleVector is optional. Null is kept, and a present value is cloned so the copy owns it.
      AngleVector = source.AngleVector != null ? (SdcVector3) source.AngleVector.Clone() : null;
    }

    /// <summary>
    /// Creates a copy of the object.
    /// </summary>
    /// <returns>A copy of the object.</returns>
    public override Object Clone()
    {
      // Delegates to the copy constructor, so the clone is an SdcTorus with deep-copied vectors.
      return new SdcTorus(this);
    }

    /// <summary>
    /// The type the object will be serialized with.
    /// </summary>
    protected override String SdcJsonType => "cruiser.lanrefen.mg:Torus-1.0.0";
  }

  /// <summary>
  /// Class representing a reference to an SdcTorus object in the system.
  /// </summary>
  public class SdcTorusRef : SdcSurfaceRef
  {
    /// <summary>
    /// Copy constructor
    /// </summary>
    /// <param name="source">Reference to be copied from</param>
    public SdcTorusRef(SdcTorusRef source) : base(source) { }

    /// <summary>
    /// Conversion constructor from string
    /// </summary>
    /// <param name="source">String to convert to an SdcTorusRef</param>
    public SdcTorusRef(string source) : base(source) { }

    /// <summary>
    /// Default constructor
    /// </summary>
    public SdcTorusRef() : base("TORUS", Guid.NewGuid()) { }

    /// <summary>
    /// Conversion constructor from an SdcSurfaceRef object
    /// </summary>
    /// <param name="source">SdcSurfaceRef to convert</param>
    public SdcTorusRef(SdcSurfaceRef source) : base(source) { }

    /// <summary>
    /// Conversion constructor from an SdcGeometryRef object
    /// </summary>
    /// <param name="source">SdcGeometryRef to convert</param>
    public SdcTorusRef(SdcGeometryRef source) : base(source) { }

    /// <summary>
    /// Conversion constructor from an SdcRef object
    /// </summary>
    /// <param name="source">SdcRef to convert</param>
    public SdcTorusRef(SdcRef source) : base(source) { }

    /// <summary>
    /// Conversion constructor from a Guid
    /// </summary>
    /// <param name="source">Guid to convert</param>
    public SdcTorusRef(Guid source) : base("TORUS", source) { }

    /// <summary>
    /// A "null" SdcTorusRef that holds a value unlikely to ever match that of any actual SdcTorus 
    /// that might be in the current domain.
    /// </summary>
    public new static SdcTorusRef Empty = new SdcTorusRef(Guid.Empty);
  }
}
