/*
 * Holds a transform as a translation vector, rotation quaternion and scale vector under the JSON
 * names translate, rotate and scale. Clone goes through a copy constructor, and
 * SdcTransformPropertyRef gives references tagged TRANSFORMPROPERTY.
 */
using System;
using Newtonsoft.Json;
using cruiser.generated;
using cruiser.lanrefen.mt.v1_0_0;
using cruiser.lanrefen.sg.v1_0_0;

namespace cruiser.lanrefen.sg.v1_0_0
{
  [JsonObject]
  public class SdcTransformProperty: SdcTransformBaseProperty
  {
    [JsonProperty("translate")]
    public SdcVector3 Translate = new SdcVector3();

    [JsonProperty("rotate")]
    public SdcQuaternion Rotate = new SdcQuaternion();

    /// <summary>
    /// Defaults to 1 on every axis, unlike Translate, which uses the parameterless vector
    /// constructor.
    /// </summary>
    [JsonProperty("scale")]
    public SdcVector3 Scale = new SdcVector3(1.0d, 1.0d, 1.0d);

    public SdcTransformProperty() {
    }

    /// <summary>
    /// Translate and Rotate must be set in the source. Scale may be null, for instance after
    /// deserializing an explicit null, and then stays null.
    /// </summary>
    public SdcTransformProperty(SdcTransformProperty source)
      : base(source)
    {
      Translate = (SdcVector3)source.Translate.Clone();
      Rotate = (SdcQuaternion)source.Rotate.Clone();
      Scale = source.Scale == null ? null : (SdcVector3)source.Scale.Clone();
    }

    public override object Clone() => new SdcTransformProperty(this);

    protected override string SdcJsonType => "cruiser.lanrefen.sg:TransformProperty-1.0.0";
  }

  public class SdcTransformPropertyRef: SdcTransformBasePropertyRef
  {
    public SdcTransformPropertyRef(SdcTransformPropertyRef source)
      : base(source)
    {
    }
    public SdcTransformPropertyRef(string source)
      : base(source)
    {
    }
    public SdcTransformPropertyRef()
      : base("TRANSFORMPROPERTY", Guid.NewGuid())
    {
    }

    public SdcTransformPropertyRef(SdcTransformBasePropertyRef source)
      : base(source)
    {
    }

    public SdcTransformPropertyRef(SdcPropertyRef source)
      : base(source)
    {
    }

    public SdcTransformPropertyRef(SdcRef source)
      : base(source)
    {
    }

    /// <summary>
    /// Yields TRANSFORMPROPERTY:&lt;guid&gt; through the base chain to SdcRef, and it matches
    /// SdcPropertyRef refs with the same guid.
    /// </summary>
    public SdcTransformPropertyRef(Guid source)
      : base("TRANSFORMPROPERTY", source)
    {
    }

    public static SdcTransformPropertyRef Empty = new SdcTransformPropertyRef(Guid.Empty);
  }
}
