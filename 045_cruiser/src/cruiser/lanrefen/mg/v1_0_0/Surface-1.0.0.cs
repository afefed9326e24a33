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
  /// Class representing Surface objects in the system. A mechanical property representing a surface.
  /// </summary>
  [JsonObject]
  public abstract class SdcSurface : SdcGeometry
  {
    /// <summary>
    /// Basic Constructor
    /// </summary>
    public SdcSurface() : base()
    {
    }

    /// <summary>
    /// Copy Constructor
    /// </summary>
    /// <param name="source">The SdcSurface object from which to copy.</param>
    public SdcSurface(SdcSurface source) : base(source)
    {
    }

    /// <summary>
    /// The type the object will be serialized with.
    /// </summary>
    protected override String SdcJsonType => "cruiser.lanrefen.mg:Surface-1.0.0";
  }

  /// <summary>
  /// Class representing a reference to an SdcSurface object in the system.
  /// </summary>
  public class SdcSurfaceRef : SdcGeometryRef
  {
    /// <summary>
    /// Copy constructor
    /// </summary>
    /// <param name="source">Reference to be copied from</param>
    public SdcSurfaceRef(SdcSurfaceRef source) : base(source) { }

    /// <summary>
    /// Conversion constructor from string
    /// </summary>
    /// <param name="source">String to convert to an SdcSurfaceRef</param>
    public SdcSurfaceRef(string source) : base(source) { }

    /// <summary>
    /// Default constructor
    /// </summary>
    public SdcSurfaceRef() : base("SURFACE", Guid.NewGuid()) { }

    /// <summary>
    /// Conversion constructor from an SdcGeometryRef object
    /// </summary>
    /// <param name="source">SdcGeometryRef to convert</param>
    public SdcSurfaceRef(SdcGeometryRef source) : base(source) { }

    /// <summary>
    /// Conversion constructor from an SdcRef object
    /// </summary>
    /// <param name="source">SdcRef to convert</param>
    public SdcSurfaceRef(SdcRef source) : base(source) { }

    /// <summary>
    /// Conversion constructor from a Guid
    /// </summary>
    /// <param name="type">Type name of the reference</param>
    /// <param name="source">Guid to convert</param>
    public SdcSurfaceRef(string type, Guid source) : base(type, source) { }

    /// <summary>
    /// A "null" SdcSurfaceRef that holds a value unlikely to ever match that of any actual SdcSurface 
    /// that might be in the current domain.
    /// </summary>
    public new static SdcSurfaceRef Empty = new SdcSurfaceRef("SURFACE", Guid.Empty);
  }
}
