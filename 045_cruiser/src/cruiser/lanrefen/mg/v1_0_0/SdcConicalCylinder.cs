/*
 * Describes a conical cylinder surface whose diameter is given separately at start and end, along
 * with a start vector, normal, length, angle range, an optional internal flag and an optional
 * angle vector, all mapped to camel-case JSON names. The copy constructor copies numbers and the
 * flag directly and clones each vector, and Clone wraps it. SdcConicalCylinderRef provides
 * guid-based references tagged CONICALCYLINDER.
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
  public class SdcConicalCylinder: SdcSurface
  {
    [JsonProperty("start")]
    public SdcVector3 Start = new SdcVector3();

    [JsonProperty("normal")]
    public SdcVector3 Normal = new SdcVector3();

    [JsonProperty("startDiameter")]
    public double StartDiameter;

    [JsonProperty("endDiameter")]
    public double EndDiameter;

    [JsonProperty("length")]
    public double Length;

    [JsonProperty("startAngle")]
    public double StartAngle;

    [JsonProperty("endAngle")]
    public double EndAngle;

    [JsonProperty("internal")]
    public bool? Internal;

    [JsonProperty("angleVector")]
    public SdcVector3 AngleVector;

    public SdcConicalCylinder() {
    }

    /// <summary>
    /// Start and Normal are cloned with no null check, so a source lacking either throws
    /// NullReferenceException; a null AngleVector is kept null.
    /// </summary>
    public SdcConicalCylinder(SdcConicalCylinder source)
      : base(source)
    {
      Start = (SdcVector3)source.Start.Clone();
      Normal = (SdcVector3)source.Normal.Clone();
      StartDiameter = source.StartDiameter;
      EndDiameter = source.EndDiameter;
      Length = source.Length;
      StartAngle = source.StartAngle;
      EndAngle = source.EndAngle;
      this.Internal = source.Internal;
      AngleVector = source.AngleVector == null ? null : (SdcVector3)source.AngleVector.Clone();
    }

    /// <summary>
    /// Returns object, so callers must cast the result back to SdcConicalCylinder.
    /// </summary>
    public override object Clone() => new SdcConicalCylinder(this);

    protected override string SdcJsonType => "cruiser.lanrefen.mg:ConicalCylinder-1.0.0";
  }

  public class SdcConicalCylinderRef: SdcSurfaceRef
  {
    public SdcConicalCylinderRef(SdcConicalCylinderRef source)
      : base(source)
    {
    }
    public SdcConicalCylinderRef(string source)
      : base(source)
    {
    }
    /// <summary>
    /// New refs pair the tag CONICALCYLINDER with a fresh random guid before passing both to the
    /// base class.
    /// </summary>
    public SdcConicalCylinderRef()
      : base("CONICALCYLINDER", Guid.NewGuid())
    {
    }

    public SdcConicalCylinderRef(SdcSurfaceRef source)
      : base(source)
    {
    }

    public SdcConicalCylinderRef(SdcGeometryRef source)
      : base(source)
    {
    }

    public SdcConicalCylinderRef(SdcRef source)
      : base(source)
    {
    }

    public SdcConicalCylinderRef(Guid source)
      : base("CONICALCYLINDER", source)
    {
    }

    public static SdcConicalCylinderRef Empty = new SdcConicalCylinderRef(Guid.Empty);
  }
}
