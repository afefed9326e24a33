/*
 * Adds the conversions between SdcComponent__Ref and SdcHasPorts__Ref: widening to
 * SdcHasPorts__Ref is implicit and narrowing back is explicit, and both directions rebuild the
 * value from the source's AsString string.
 */
#nullable enable
using Newtonsoft.Json;
using BelleZa.SdcSchema.lanrefen.generated;
using BelleZa.SdcSchema.lanrefen.rt.v1_0_0;

namespace BelleZa.SdcSchema.lanrefen.prd.v1_0_0 
{
  /// <summary>
  /// The SdcComponent__Ref value references an SdcComponent.
  /// </summary>
  public readonly partial struct SdcComponent__Ref
  {
    public static explicit operator SdcComponent__Ref(SdcHasPorts__Ref source) {
      return new SdcComponent__Ref(source.AsString);
    }
    public static implicit operator SdcHasPorts__Ref(SdcComponent__Ref source) {
      return new SdcHasPorts__Ref(source.AsString);
    }
  }
}
