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
  /// Class representing Point objects in the system. A mechanical property representing a point type curve.
  /// </summary>
  [JsonObject]
  public class SdcPoint : SdcCurve
  {
    /// <summary>
    /// Specifies the curve initial starting location.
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
    public SdcPoint() : base()
    {
    }

    /// <summary>
    /// Copy Constructor
    /// </summary>
    /// <param name="source">The SdcPoint object from which to copy.</param>
    public SdcPoint(SdcPoint source) : base(source)
    {
      // Point and Normal are deep-copied; a caller that edits the copy's vectors does not move the
      // original point. A null Point or Normal on the source throws here.
      Point = (SdcVector3) source.Point.Clone();
      Normal = (SdcVector3) source.Normal.Clone();
    }

    /// <summary>
    /// Creates a copy of the object.
    /// </summary>
    /// <returns>A copy of the object.</returns>
    public override Object Clone()
    {
      // The clone keeps the concrete SdcPoint type and its own vector instances.
      return new SdcPoint(this);
    }

    /// <summary>
    /// The type the object will be serialized with.
    /// </summary>
    protected override String SdcJsonType => "cruiser.lanrefen.mg:Point-1.0.0";
  }

  /// <summary>
  /// Class representing a reference to an SdcPoint object in the system.
  /// </summary>
  public class SdcPointRef : SdcCurveRef
  {
    /// <summary>
    /// Copy constructor
    /// </summary>
    /// <param name="source">Reference to be copied from</param>
    public SdcPointRef(SdcPointRef source) : base(source) { }

    /// <summary>
    /// Conversion constructor from string
    /// </summary>
    /// <param name="source">String to convert to an SdcPointRef</param>
    public SdcPointRef(string source) : base(source) { }

    /// <summary>
    /// Default constructor
    /// </summary>
    public SdcPointRef() : base("POINT", Guid.NewGuid()) { }

    /// <summary>
    /// Conversion constructor from an SdcCurveRef object
    /// </summary>
    /// <param name="source">SdcCurveRef to convert</param>
    public SdcPointRef(SdcCurveRef source) : base(source) { }

    /// <summary>
    /// Conversion constructor from an SdcGeometryRef object
    /// </summary>
    /// <param name="source">SdcGeometryRef to convert</param>
    public SdcPointRef(SdcGeometryRef source) : base(source) { }

    /// <summary>
    /// Conversion constructor from an SdcRef object
    /// </summary>
    /// <param name="source">SdcRef to convert</param>
    public SdcPointRef(SdcRef source) : base(source) { }

    /// <summary>
    /// Conversion constructor from a Guid
    /// </summary>
    /// <param name="source">Guid to convert</param>
    public SdcPointRef(Guid source) : base("POINT", source) { }

    /// <summary>
    /// A "null" SdcPointRef that holds a value unlikely to ever match that of any actual SdcPoint 
    /// that might be in the current domain.
    /// </summary>
    public new static SdcPointRef Empty = new SdcPointRef(Guid.Empty);
  }
}
