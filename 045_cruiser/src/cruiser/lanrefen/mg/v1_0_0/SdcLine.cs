/*
 * Describes a line curve by start, end and normal vectors under camel-case JSON names. A copy
 * constructor clones all three vectors, Clone is built on it, and SdcLineRef provides references
 * tagged LINE.
 */
using System;
using Newtonsoft.Json;
using cruiser.generated;
using cruiser.lanrefen.mg.v1_0_0;
using cruiser.lanrefen.mt.v1_0_0;
using cruiser.lanrefen.sg.v1_0_0;

namespace cruiser.lanrefen.mg.v1_0_0
{
  [JsonObject]
  public class SdcLine: SdcCurve
  {
    [JsonProperty("start")]
    public SdcVector3 Start = new SdcVector3();

    [JsonProperty("end")]
    public SdcVector3 End = new SdcVector3();

    [JsonProperty("normal")]
    public SdcVector3 Normal = new SdcVector3();

    public SdcLine() {
    }

    /// <summary>
    /// All three vectors are cloned without null checks, so none may be null in the source.
    /// </summary>
    public SdcLine(SdcLine source)
      : base(source)
    {
      Start = (SdcVector3)source.Start.Clone();
      End = (SdcVector3)source.End.Clone();
      Normal = (SdcVector3)source.Normal.Clone();
    }

    public override object Clone() => new SdcLine(this);

    protected override string SdcJsonType => "cruiser.lanrefen.mg:Line-1.0.0";
  }

  public class SdcLineRef: SdcCurveRef
  {
    public SdcLineRef(SdcLineRef source)
      : base(source)
    {
    }
    public SdcLineRef(string source)
      : base(source)
    {
    }
    public SdcLineRef()
      : base("LINE", Guid.NewGuid())
    {
    }

    public SdcLineRef(SdcCurveRef source)
      : base(source)
    {
    }

    public SdcLineRef(SdcGeometryRef source)
      : base(source)
    {
    }

    public SdcLineRef(SdcRef source)
      : base(source)
    {
    }

    /// <summary>
    /// Produces LINE:&lt;guid&gt;. The ref equals an SdcCurveRef or SdcGeometryRef with the same
    /// guid, but not an SdcCircleRef.
    /// </summary>
    public SdcLineRef(Guid source)
      : base("LINE", source)
    {
    }

    public static SdcLineRef Empty = new SdcLineRef(Guid.Empty);
  }
}
