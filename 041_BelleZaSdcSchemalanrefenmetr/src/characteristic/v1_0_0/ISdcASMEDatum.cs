// Interface of the schema that its ASME datum class implements, but that no file holds.
namespace BelleZa.SdcSchema.lanrefen.metr.characteristic.v1_0_0
{
    public interface ISdcASMEDatum : ISdcBaseDatum, System.ICloneable { }
}
