/*
 * Describes a cone surface by a start vector, normal, diameter, length, start and end angles, an
 * optional internal flag and an optional angle vector, each under its camel-case JSON name. Clone
 * returns a new instance from the copy constructor, and SdcConeRef wraps a guid with the tag CONE.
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
  public class SdcCone: SdcSurface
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

    /// <summary>
    /// Nullable, so a JSON document that omits internal or gives null leaves it null, and the copy
    /// keeps that null.
    /// </summary>
    [JsonProperty("internal")]
    public bool? Internal;

    [JsonProperty("angleVector")]
    public SdcVector3 AngleVector;

    public SdcCone() {
    }

    /// <summary>
    /// Start and Normal must be non-null in the source because they are cloned directly;
    /// AngleVector is cloned only when present.
    /// </summary>
    public SdcCone(SdcCone source)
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

    public override object Clone() => new SdcCone(this);

    protected override string SdcJsonType => "cruiser.lanrefen.mg:Cone-1.0.0";
  }

  public class SdcConeRef: SdcSurfaceRef
  {
    public SdcConeRef(SdcConeRef source)
      : base(source)
    {
    }
    public SdcConeRef(string source)
      : base(source)
    {
    }
    public SdcConeRef()
      : base("CONE", Guid.NewGuid())
    {
    }

    public SdcConeRef(SdcSurfaceRef source)
      : base(source)
    {
    }

    public SdcConeRef(SdcGeometryRef source)
      : base(source)
    {
    }

    public SdcConeRef(SdcRef source)
      : base(source)
    {
    }

    public SdcConeRef(Guid source)
      : base("CONE", source)
    {
    }

    public static SdcConeRef Empty = new SdcConeRef(Guid.Empty);
  }
}
