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
  /// Class representing Polygon objects in the system. A mechanical property representing a polygon type geometry.
  /// </summary>
  [JsonObject]
  public class SdcPolygon : SdcGeometry
  {
    /// <summary>
    /// Diameter from center.
    /// </summary>
    [JsonProperty("diameter")]
    public Double Diameter;

    /// <summary>
    /// Number of sides of polygon.
    /// </summary>
    [JsonProperty("numberOfSides")]
    public Int32 NumberOfSides;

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
    public SdcPolygon() : base()
    {
    }

    /// <summary>
    /// Copy Constructor
    /// </summary>
    /// <param name="source">The SdcPolygon object from which to copy.</param>
    public SdcPolygon(SdcPolygon source) : base(source)
    {
      // Center and Normal always exist from their initializers, so they are cloned without a null
      // check. Setting either to null on the source makes copying throw.
      Center = (SdcVector3) source.Center.Clone();
      Normal = (SdcVector3) source.Normal.Clone();

      // Diameter, NumberOfSides and Internal are value types and copy by assignment. A null
      // Internal carries over as null, not false.
      Diameter = source.Diameter;
      NumberOfSides = source.NumberOfSides;
      Internal = source.Internal;
      // AngleVector is optional, so null is kept as null and a present vector is cloned so the
      // copy does not share it.
      AngleVector = source.AngleVector != null ? (SdcVector3) source.AngleVector.Clone() : null;
    }

    /// <summary>
    /// Creates a copy of the object.
    /// </summary>
    /// <returns>A copy of the object.</returns>
    public override Object Clone()
    {
      // Delegates to the copy constructor so the clone gets independent vectors and the same
      // scalar values.
      return new SdcPolygon(this);
    }

    /// <summary>
    /// The type the object will be serialized with.
    /// </summary>
    protected override String SdcJsonType => "cruiser.lanrefen.mg:Polygon-1.0.0";
  }

  /// <summary>
  /// Class representing a reference to an SdcPolygon object in the system.
  /// </summary>
  public class SdcPolygonRef : SdcGeometryRef
  {
    /// <summary>
    /// Copy constructor
    /// </summary>
    /// <param name="source">Reference to be copied from</param>
    public SdcPolygonRef(SdcPolygonRef source) : base(source) { }

    /// <summary>
    /// Conversion constructor from string
    /// </summary>
    /// <param name="source">String to convert to an SdcPolygonRef</param>
    public SdcPolygonRef(string source) : base(source) { }

    /// <summary>
    /// Default constructor
    /// </summary>
    public SdcPolygonRef() : base("POLYGON", Guid.NewGuid()) { }

    /// <summary>
    /// Conversion constructor from an SdcGeometryRef object
    /// </summary>
    /// <param name="source">SdcGeometryRef to convert</param>
    public SdcPolygonRef(SdcGeometryRef source) : base(source) { }

    /// <summary>
    /// Conversion constructor from an SdcRef object
    /// </summary>
    /// <param name="source">SdcRef to convert</param>
    public SdcPolygonRef(SdcRef source) : base(source) { }

    /// <summary>
    /// Conversion constructor from a Guid
    /// </summary>
    /// <param name="source">Guid to convert</param>
    public SdcPolygonRef(Guid source) : base("POLYGON", source) { }

    /// <summary>
    /// A "null" SdcPolygonRef that holds a value unlikely to ever match that of any actual SdcPolygon 
    /// that might be in the current domain.
    /// </summary>
    public new static SdcPolygonRef Empty = new SdcPolygonRef(Guid.Empty);
  }
}
