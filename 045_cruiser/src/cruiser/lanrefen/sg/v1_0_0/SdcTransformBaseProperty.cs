/*
 * Abstract property layer that adds no fields and only sets its own JSON type tag;
 * SdcTransformBasePropertyRef sits between SdcPropertyRef and SdcTransformPropertyRef.
 */
using System;
using Newtonsoft.Json;
using cruiser.generated;
using cruiser.lanrefen.sg.v1_0_0;

namespace cruiser.lanrefen.sg.v1_0_0
{
  [JsonObject]
  public abstract class SdcTransformBaseProperty: SdcProperty
  {
    public SdcTransformBaseProperty() {
    }

    public SdcTransformBaseProperty(SdcTransformBaseProperty source)
      : base(source)
    {
    }

    protected override string SdcJsonType => "cruiser.lanrefen.sg:TransformBaseProperty-1.0.0";
  }

  public class SdcTransformBasePropertyRef: SdcPropertyRef
  {
    public SdcTransformBasePropertyRef(SdcTransformBasePropertyRef source)
      : base(source)
    {
    }
    public SdcTransformBasePropertyRef(string source)
      : base(source)
    {
    }
    public SdcTransformBasePropertyRef()
      : base("TRANSFORMBASEPROPERTY", Guid.NewGuid())
    {
    }

    public SdcTransformBasePropertyRef(SdcPropertyRef source)
      : base(source)
    {
    }

    public SdcTransformBasePropertyRef(SdcRef source)
      : base(source)
    {
    }

    /// <summary>
    /// Passes a caller-chosen tag through SdcPropertyRef to SdcRef, which forms tag:guid. For
    /// example, a call from SdcTransformPropertyRef yields TRANSFORMPROPERTY:&lt;guid&gt;.
    /// </summary>
    public SdcTransformBasePropertyRef(string type, Guid source)
      : base(type, source)
    {
    }

    /// <summary>
    /// Equals compares only guids across related ref types, so this equals SdcPropertyRef.Empty as
    /// well.
    /// </summary>
    public static SdcTransformBasePropertyRef Empty = new SdcTransformBasePropertyRef("TRANSFORMBASEPROPERTY", Guid.Empty);
  }
}
