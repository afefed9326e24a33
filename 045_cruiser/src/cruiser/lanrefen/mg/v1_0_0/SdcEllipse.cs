/*
 * Describes an ellipse curve by center, normal, major and minor diameters, start and end angles,
 * an optional internal flag and an optional angle vector, all mapped to camel-case JSON names. The
 * copy constructor and Clone yield a new instance with cloned vectors, and SdcEllipseRef makes
 * references tagged ELLIPSE through the SdcCurveRef chain.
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
  public class SdcEllipse: SdcCurve
  {
    [JsonProperty("center")]
    public SdcVector3 Center = new SdcVector3();

    [JsonProperty("normal")]
    public SdcVector3 Normal = new SdcVector3();

    [JsonProperty("majorDiameter")]
    public double MajorDiameter;

    [JsonProperty("minorDiameter")]
    public double MinorDiameter;

    [JsonProperty("startAngle")]
    public double StartAngle;

    [JsonProperty("endAngle")]
    public double EndAngle;

    [JsonProperty("internal")]
    public bool? Internal;

    [JsonProperty("angleVector")]
    public SdcVector3 AngleVector;

    public SdcEllipse() {
    }

    /// <summary>
    /// Center and Normal are cloned directly and must be non-null; a null AngleVector stays null in
    /// the copy.
    /// </summary>
    public SdcEllipse(SdcEllipse source)
      : base(source)
    {
      Center = (SdcVector3)source.Center.Clone();
      Normal = (SdcVector3)source.Normal.Clone();
      MajorDiameter = source.MajorDiameter;
      MinorDiameter = source.MinorDiameter;
      StartAngle = source.StartAngle;
      EndAngle = source.EndAngle;
      this.Internal = source.Internal;
      AngleVector = source.AngleVector == null ? null : (SdcVector3)source.AngleVector.Clone();
    }

    public override object Clone() => new SdcEllipse(this);

    protected override string SdcJsonType => "cruiser.lanrefen.mg:Ellipse-1.0.0";
  }

  public class SdcEllipseRef: SdcCurveRef
  {
    public SdcEllipseRef(SdcEllipseRef source)
      : base(source)
    {
    }
    /// <summary>
    /// The string is kept as given. A guid is only extracted when AsGuid is read, as GetHashCode
    /// and Equals do, and that throws ApplicationException if no guid is found.
    /// </summary>
    public SdcEllipseRef(string source)
      : base(source)
    {
    }
    public SdcEllipseRef()
      : base("ELLIPSE", Guid.NewGuid())
    {
    }

    public SdcEllipseRef(SdcCurveRef source)
      : base(source)
    {
    }

    public SdcEllipseRef(SdcGeometryRef source)
      : base(source)
    {
    }

    public SdcEllipseRef(SdcRef source)
      : base(source)
    {
    }

    public SdcEllipseRef(Guid source)
      : base("ELLIPSE", source)
    {
    }

    public static SdcEllipseRef Empty = new SdcEllipseRef(Guid.Empty);
  }
}
