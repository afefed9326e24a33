/*
 * Abstract curve level beneath SdcGeometry that adds no data and only changes the JSON type tag;
 * SdcCurveRef is the base that the circle, ellipse and line refs build on.
 */
using System;
using Newtonsoft.Json;
using cruiser.generated;
using cruiser.lanrefen.mg.v1_0_0;

namespace cruiser.lanrefen.mg.v1_0_0
{
  [JsonObject]
  public abstract class SdcCurve: SdcGeometry
  {
    public SdcCurve() {
    }

    public SdcCurve(SdcCurve source)
      : base(source)
    {
    }

    protected override string SdcJsonType => "cruiser.lanrefen.mg:Curve-1.0.0";
  }

  public class SdcCurveRef: SdcGeometryRef
  {
    public SdcCurveRef(SdcCurveRef source)
      : base(source)
    {
    }
    public SdcCurveRef(string source)
      : base(source)
    {
    }
    public SdcCurveRef()
      : base("CURVE", Guid.NewGuid())
    {
    }

    public SdcCurveRef(SdcGeometryRef source)
      : base(source)
    {
    }

    public SdcCurveRef(SdcRef source)
      : base(source)
    {
    }

    /// <summary>
    /// Lets subclass refs supply their own tag, which SdcRef joins to the guid as tag:guid.
    /// </summary>
    public SdcCurveRef(string type, Guid source)
      : base(type, source)
    {
    }

    public static SdcCurveRef Empty = new SdcCurveRef("CURVE", Guid.Empty);
  }
}
