/*
 * Abstract base for properties carrying a name under the JSON key name, with SdcPropertyRef as the
 * reference type that SdcTransformBasePropertyRef builds on.
 */
using System;
using Newtonsoft.Json;
using cruiser.generated;
using cruiser.lanrefen.sg.v1_0_0;

namespace cruiser.lanrefen.sg.v1_0_0
{
  [JsonObject]
  public abstract class SdcProperty: SdcBase
  {
    public abstract object Clone();

    [JsonProperty("name")]
    public string Name = "";

    public SdcProperty() {
    }

    public SdcProperty(SdcProperty source)
      : base(source)
    {
      Name = source.Name;
    }

    protected override string SdcJsonType => "cruiser.lanrefen.sg:Property-1.0.0";
  }

  public class SdcPropertyRef: SdcRef
  {
    public SdcPropertyRef(SdcPropertyRef source)
      : base(source)
    {
    }
    /// <summary>
    /// Keeps the string unchanged; its guid is extracted only when AsGuid is read, which throws
    /// ApplicationException if none is present.
    /// </summary>
    public SdcPropertyRef(string source)
      : base(source)
    {
    }
    public SdcPropertyRef()
      : base("PROPERTY", Guid.NewGuid())
    {
    }

    public SdcPropertyRef(SdcRef source)
      : base(source)
    {
    }

    public SdcPropertyRef(string type, Guid source)
      : base(type, source)
    {
    }

    public static SdcPropertyRef Empty = new SdcPropertyRef("PROPERTY", Guid.Empty);
  }
}
