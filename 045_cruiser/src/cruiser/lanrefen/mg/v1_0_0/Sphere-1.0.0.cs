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
  /// Class representing Sphere objects in the system. A mechanical property representing a spherical surface.
  /// </summary>
  [JsonObject]
  public class SdcSphere : SdcSurface
  {
    /// <summary>
    /// Diameter from the center.
    /// </summary>
    [JsonProperty("diameter")]
    public Double Diameter;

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
    public SdcSphere() : base()
    {
    }

    /// <summary>
    /// Copy Constructor
    /// </summary>
    /// <param name="source">The SdcSphere object from which to copy.</param>
    public SdcSphere(SdcSphere source) : base(source)
    {
      // Center and Normal are deep-copied because they are reference types that would otherwise be
      // shared between source and copy. A null on the source throws.
      Center = (SdcVector3) source.Center.Clone();
      Normal = (SdcVector3) source.Normal.Clone();

      // Diameter and both angles are doubles and copy by value, with no range check. For example,
      // StartAngle 0 and EndAngle 3.14 carry over exactly, and so does a start angle larger than
      // the end angle.
      Diameter = source.Diameter;
      StartAngle = source.StartAngle;
      EndAngle = source.EndAngle;
      // A null Internal is kept as null so the copy still shows the value as unset.
      Internal = source.Internal;
      // The null check keeps an absent AngleVector absent. A present one is cloned rather than
      // shared.
      AngleVector = source.AngleVector != null ? (SdcVector3) source.AngleVector.Clone() : null;
    }

    /// <summary>
    /// Creates a copy of the object.
    /// </summary>
    /// <returns>A copy of the object.</returns>
    public override Object Clone()
    {
      // The clone comes from the copy constructor and is an SdcSphere with its own vector
      // instances.
      return new SdcSphere(this);
    }

    /// <summary>
    /// The type the object will be serialized with.
    /// </summary>
    protected override String SdcJsonType => "cruiser.lanrefen.mg:Sphere-1.0.0";
  }

  /// <summary>
  /// Class representing a reference to an SdcSphere object in the system.
  /// </summary>
  public class SdcSphereRef : SdcSurfaceRef
  {
    /// <summary>
    /// Copy constructor
    /// </summary>
    /// <param name="source">Reference to be copied from</param>
    public SdcSphereRef(SdcSphereRef source) : base(source) { }

    /// <summary>
    /// Conversion constructor from string
    /// </summary>
    /// <param name="source">String to convert to an SdcSphereRef</param>
    public SdcSphereRef(string source) : base(source) { }

    /// <summary>
    /// Default constructor
    /// </summary>
    public SdcSphereRef() : base("SPHERE", Guid.NewGuid()) { }

    /// <summary>
    /// Conversion constructor from an SdcSurfaceRef object
    /// </summary>
    /// <param name="source">SdcSurfaceRef to convert</param>
    public SdcSphereRef(SdcSurfaceRef source) : base(source) { }

    /// <summary>
    /// Conversion constructor from an SdcGeometryRef object
    /// </summary>
    /// <param name="source">SdcGeometryRef to convert</param>
    public SdcSphereRef(SdcGeometryRef source) : base(source) { }

    /// <summary>
    /// Conversion constructor from an SdcRef object
    /// </summary>
    /// <param name="source">SdcRef to convert</param>
    public SdcSphereRef(SdcRef source) : base(source) { }

    /// <summary>
    /// Conversion constructor from a Guid
    /// </summary>
    /// <param name="source">Guid to convert</param>
    public SdcSphereRef(Guid source) : base("SPHERE", source) { }

    /// <summary>
    /// A "null" SdcSphereRef that holds a value unlikely to ever match that of any actual SdcSphere 
    /// that might be in the current domain.
    /// </summary>
    public new static SdcSphereRef Empty = new SdcSphereRef(Guid.Empty);
  }
}
