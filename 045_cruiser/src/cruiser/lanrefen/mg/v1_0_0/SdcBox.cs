/*
 * Holds a box's transform matrix and range for Newtonsoft.Json under the property names transform
 * and range. SdcBoxRef is the matching reference type: its constructors either copy another ref or
 * pair the tag BOX with a guid.
 */
using System;
using Newtonsoft.Json;
using cruiser.generated;
using cruiser.lanrefen.mg.v1_0_0;
using cruiser.lanrefen.mt.v1_0_0;
using cruiser.lanrefen.rt.v1_0_0;
using cruiser.lanrefen.sg.v1_0_0;

namespace cruiser.lanrefen.mg.v1_0_0
{
  [JsonObject]
  public class SdcBox: SdcSurface
  {
    [JsonProperty("transform")]
    public SdcMatrix4 Transform;

    [JsonProperty("range")]
    public SdcRange3 Range = new SdcRange3();

    public SdcBox() {
    }

    /// <summary>
    /// Range is cloned without a null check, so the source must have one; Transform may be null and
    /// then stays null in the copy.
    /// </summary>
    public SdcBox(SdcBox source)
      : base(source)
    {
      Range = (SdcRange3)source.Range.Clone();
      Transform = source.Transform == null ? null : (SdcMatrix4)source.Transform.Clone();
    }

    public override object Clone() => new SdcBox(this);

    protected override string SdcJsonType => "cruiser.lanrefen.mg:Box-1.0.0";
  }

  public class SdcBoxRef: SdcSurfaceRef
  {
    public SdcBoxRef(SdcBoxRef source)
      : base(source)
    {
    }
    public SdcBoxRef(string source)
      : base(source)
    {
    }
    /// <summary>
    /// Each call draws a new random guid and passes it, with the tag BOX, to the base constructor.
    /// </summary>
    public SdcBoxRef()
      : base("BOX", Guid.NewGuid())
    {
    }

    public SdcBoxRef(SdcSurfaceRef source)
      : base(source)
    {
    }

    public SdcBoxRef(SdcGeometryRef source)
      : base(source)
    {
    }

    public SdcBoxRef(SdcRef source)
      : base(source)
    {
    }

    public SdcBoxRef(Guid source)
      : base("BOX", source)
    {
    }

    public static SdcBoxRef Empty = new SdcBoxRef(Guid.Empty);
  }
}
