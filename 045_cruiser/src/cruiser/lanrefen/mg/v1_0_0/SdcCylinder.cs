/*
 * Describes a cylinder surface by start, normal, diameter, length, start and end angles, an
 * optional internal flag and an optional angle vector, each bound to a camel-case JSON name. Clone
 * builds a new object through the copy constructor, and SdcCylinderRef supplies references
 * carrying the tag CYLINDER and a guid.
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
  public class SdcCylinder: SdcSurface
  {
    [JsonProperty("start")]
    public SdcVector3 Start = new SdcVector3();

    [JsonProperty("normal")]
    public SdcVector3 Normal = new SdcVector3();

    [JsonProperty("diameter")]
    public double Diameter;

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

    public SdcCylinder() {
    }

    /// <summary>
    /// Doubles and the nullable flag are copied by value; Start and Normal must exist in the
    /// source, while AngleVector may be null.
    /// </summary>
    public SdcCylinder(SdcCylinder source)
      : base(source)
    {
      Start = (SdcVector3)source.Start.Clone();
      Normal = (SdcVector3)source.Normal.Clone();
      Diameter = source.Diameter;
      Length = source.Length;
      StartAngle = source.StartAngle;
      EndAngle = source.EndAngle;
      this.Internal = source.Internal;
      AngleVector = source.AngleVector == null ? null : (SdcVector3)source.AngleVector.Clone();
    }

    public override object Clone() => new SdcCylinder(this);

    protected override string SdcJsonType => "cruiser.lanrefen.mg:Cylinder-1.0.0";
  }

  public class SdcCylinderRef: SdcSurfaceRef
  {
    public SdcCylinderRef(SdcCylinderRef source)
      : base(source)
    {
    }
    public SdcCylinderRef(string source)
      : base(source)
    {
    }
    public SdcCylinderRef()
      : base("CYLINDER", Guid.NewGuid())
    {
    }

    public SdcCylinderRef(SdcSurfaceRef source)
      : base(source)
    {
    }

    public SdcCylinderRef(SdcGeometryRef source)
      : base(source)
    {
    }

    public SdcCylinderRef(SdcRef source)
      : base(source)
    {
    }

    /// <summary>
    /// Reuses a known guid instead of drawing one, passing the tag CYLINDER to the base
    /// constructor.
    /// </summary>
    public SdcCylinderRef(Guid source)
      : base("CYLINDER", source)
    {
    }

    /// <summary>
    /// Built once from Guid.Empty when the class is first used.
    /// </summary>
    public static SdcCylinderRef Empty = new SdcCylinderRef(Guid.Empty);
  }
}
