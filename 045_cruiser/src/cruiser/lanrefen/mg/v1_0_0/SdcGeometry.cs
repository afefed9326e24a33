/*
 * Abstract base for geometry types that requires a Clone returning object, plus SdcGeometryRef,
 * the reference type that the curve refs derive from.
 */
using System;
using Newtonsoft.Json;
using cruiser.generated;
using cruiser.lanrefen.mg.v1_0_0;
using cruiser.lanrefen.rt.v1_0_0;

namespace cruiser.lanrefen.mg.v1_0_0
{
  [JsonObject]
  public abstract class SdcGeometry: SdcBase
  {
    public abstract object Clone();

    public SdcGeometry() {
    }

    public SdcGeometry(SdcGeometry source)
      : base(source)
    {
    }

    protected override string SdcJsonType => "cruiser.lanrefen.mg:Geometry-1.0.0";
  }

  public class SdcGeometryRef: SdcRef
  {
    public SdcGeometryRef(SdcGeometryRef source)
      : base(source)
    {
    }
    public SdcGeometryRef(string source)
      : base(source)
    {
    }
    public SdcGeometryRef()
      : base("GEOMETRY", Guid.NewGuid())
    {
    }

    /// <summary>
    /// Keeps the source's AsString unchanged, so a ref made from a LINE:&lt;guid&gt; ref still
    /// reads LINE:&lt;guid&gt; and keeps that tag.
    /// </summary>
    public SdcGeometryRef(SdcRef source)
      : base(source)
    {
    }

    public SdcGeometryRef(string type, Guid source)
      : base(type, source)
    {
    }

    public static SdcGeometryRef Empty = new SdcGeometryRef("GEOMETRY", Guid.Empty);
  }
}
