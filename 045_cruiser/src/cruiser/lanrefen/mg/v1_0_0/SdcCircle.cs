/*
 * Describes a circle curve by center, normal, diameter, start and end angles, an optional internal
 * flag and an optional angle vector, each bound to a camel-case JSON name. Copies go through the
 * copy constructor, which Clone calls, and SdcCircleRef builds references tagged CIRCLE through
 * the SdcCurveRef chain.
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
  public class SdcCircle: SdcCurve
  {
    [JsonProperty("center")]
    public SdcVector3 Center = new SdcVector3();

    [JsonProperty("normal")]
    public SdcVector3 Normal = new SdcVector3();

    [JsonProperty("diameter")]
    public double Diameter;

    [JsonProperty("startAngle")]
    public double StartAngle;

    [JsonProperty("endAngle")]
    public double EndAngle;

    [JsonProperty("internal")]
    public bool? Internal;

    [JsonProperty("angleVector")]
    public SdcVector3 AngleVector;

    public SdcCircle() {
    }

    /// <summary>
    /// Center and Normal are cloned without a null check, so both must be set in the source;
    /// AngleVector and Internal may be null and are carried over as null.
    /// </summary>
    public SdcCircle(SdcCircle source)
      : base(source)
    {
      Center = (SdcVector3)source.Center.Clone();
      Normal = (SdcVector3)source.Normal.Clone();
      Diameter = source.Diameter;
      StartAngle = source.StartAngle;
      EndAngle = source.EndAngle;
      this.Internal = source.Internal;
      AngleVector = source.AngleVector == null ? null : (SdcVector3)source.AngleVector.Clone();
    }

    public override object Clone() => new SdcCircle(this);

    protected override string SdcJsonType => "cruiser.lanrefen.mg:Circle-1.0.0";
  }

  public class SdcCircleRef: SdcCurveRef
  {
    public SdcCircleRef(SdcCircleRef source)
      : base(source)
    {
    }
    public SdcCircleRef(string source)
      : base(source)
    {
    }
    public SdcCircleRef()
      : base("CIRCLE", Guid.NewGuid())
    {
    }

    public SdcCircleRef(SdcCurveRef source)
      : base(source)
    {
    }

    public SdcCircleRef(SdcGeometryRef source)
      : base(source)
    {
    }

    public SdcCircleRef(SdcRef source)
      : base(source)
    {
    }

    /// <summary>
    /// AsString becomes CIRCLE:&lt;guid&gt; via SdcCurveRef, SdcGeometryRef and SdcRef. Such a ref
    /// equals an SdcCurveRef with the same guid, because one type derives from the other, but not
    /// an SdcLineRef.
    /// </summary>
    public SdcCircleRef(Guid source)
      : base("CIRCLE", source)
    {
    }

    public static SdcCircleRef Empty = new SdcCircleRef(Guid.Empty);
  }
}
