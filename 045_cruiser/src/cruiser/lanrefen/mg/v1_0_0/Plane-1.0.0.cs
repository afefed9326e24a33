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
  /// Class representing Plane objects in the system. A mechanical property representing a planar surface.
  /// </summary>
  [JsonObject]
  public class SdcPlane : SdcSurface
  {
    /// <summary>
    /// Reference location on the surface.
    /// </summary>
    [JsonProperty("point")]
    public SdcVector3 Point = new SdcVector3();

    /// <summary>
    /// Normal vector of surface.
    /// </summary>
    [JsonProperty("normal")]
    public SdcVector3 Normal = new SdcVector3();

    /// <summary>
    /// Basic Constructor
    /// </summary>
    public SdcPlane() : base()
    {
    }

    /// <summary>
    /// Copy Constructor
    /// </summary>
    /// <param name="source">The SdcPlane object from which to copy.</param>
    public SdcPlane(SdcPlane source) : base(source)
    {
      // Both vectors are cloned so the copy and the source never share an SdcVector3 instance. The
      // source must not have Point or Normal set to null, or this throws.
      Point = (SdcVector3) source.Point.Clone();
      Normal = (SdcVector3) source.Normal.Clone();
    }

    /// <summary>
    /// Creates a copy of the object.
    /// </summary>
    /// <returns>A copy of the object.</returns>
    public override Object Clone()
    {
      // Clones through the copy constructor, so the result is an SdcPlane with vectors independent
      // of this one.
      return new SdcPlane(this);
    }

    /// <summary>
    /// The type the object will be serialized with.
    /// </summary>
    protected override String SdcJsonType => "cruiser.lanrefen.mg:Plane-1.0.0";
  }

  /// <summary>
  /// Class representing a reference to an SdcPlane object in the system.
  /// </summary>
  public class SdcPlaneRef : SdcSurfaceRef
  {
    /// <summary>
    /// Copy constructor
    /// </summary>
    /// <param name="source">Reference to be copied from</param>
    public SdcPlaneRef(SdcPlaneRef source) : base(source) { }

    /// <summary>
    /// Conversion constructor from string
    /// </summary>
    /// <param name="source">String to convert to an SdcPlaneRef</param>
    public SdcPlaneRef(string source) : base(source) { }

    /// <summary>
    /// Default constructor
    /// </summary>
    public SdcPlaneRef() : base("PLANE", Guid.NewGuid()) { }

    /// <summary>
    /// Conversion constructor from an SdcSurfaceRef object
    /// </summary>
    /// <param name="source">SdcSurfaceRef to convert</param>
    public SdcPlaneRef(SdcSurfaceRef source) : base(source) { }

    /// <summary>
    /// Conversion constructor from an SdcGeometryRef object
    /// </summary>
    /// <param name="source">SdcGeometryRef to convert</param>
    public SdcPlaneRef(SdcGeometryRef source) : base(source) { }

    /// <summary>
    /// Conversion constructor from an SdcRef object
    /// </summary>
    /// <param name="source">SdcRef to convert</param>
    public SdcPlaneRef(SdcRef source) : base(source) { }

    /// <summary>
    /// Conversion constructor from a Guid
    /// </summary>
    /// <param name="source">Guid to convert</param>
    public SdcPlaneRef(Guid source) : base("PLANE", source) { }

    /// <summary>
    /// A "null" SdcPlaneRef that holds a value unlikely to ever match that of any actual SdcPlane 
    /// that might be in the current domain.
    /// </summary>
    public new static SdcPlaneRef Empty = new SdcPlaneRef(Guid.Empty);
  }
}
