/*
 * Abstract base pairing a numeric value with a unit system string under the JSON names value and
 * unitSystem. SdcSimpleMeasureAbstractRef is its reference type and derives straight from SdcRef.
 */
using System;
using Newtonsoft.Json;
using cruiser.generated;
using cruiser.lanrefen.rt.v1_0_0;

namespace cruiser.lanrefen.rt.v1_0_0
{
  [JsonObject]
  public abstract class SdcSimpleMeasureAbstract: SdcBase
  {
    /// <summary>
    /// Each concrete subclass must supply this copy, and callers must cast the result.
    /// </summary>
    public abstract object Clone();

    [JsonProperty("value")]
    public double Value;

    /// <summary>
    /// Starts as an empty string rather than null, and the copy constructor assigns it directly.
    /// </summary>
    [JsonProperty("unitSystem")]
    public string UnitSystem = "";

    public SdcSimpleMeasureAbstract() {
    }

    public SdcSimpleMeasureAbstract(SdcSimpleMeasureAbstract source)
      : base(source)
    {
      Value = source.Value;
      UnitSystem = source.UnitSystem;
    }

    protected override string SdcJsonType => "cruiser.lanrefen.rt:SimpleMeasureAbstract-1.0.0";
  }

  public class SdcSimpleMeasureAbstractRef: SdcRef
  {
    public SdcSimpleMeasureAbstractRef(SdcSimpleMeasureAbstractRef source)
      : base(source)
    {
    }
    public SdcSimpleMeasureAbstractRef(string source)
      : base(source)
    {
    }
    public SdcSimpleMeasureAbstractRef()
      : base("SIMPLEMEASUREABSTRACT", Guid.NewGuid())
    {
    }

    public SdcSimpleMeasureAbstractRef(SdcRef source)
      : base(source)
    {
    }

    /// <summary>
    /// Lets derived refs choose their tag; SdcRef stores it as tag:guid.
    /// </summary>
    public SdcSimpleMeasureAbstractRef(string type, Guid source)
      : base(type, source)
    {
    }

    public static SdcSimpleMeasureAbstractRef Empty = new SdcSimpleMeasureAbstractRef("SIMPLEMEASUREABSTRACT", Guid.Empty);
  }
}
