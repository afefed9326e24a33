// Interfaces of the schema that its Home and Reset instructions implement, but that no file holds.
using BelleZa.SdcSchema.lanrefen.generated;

namespace BelleZa.SdcSchema.lanrefen.metr.metil.instructions.v1_0_0
{
    public interface ISdcHome : ISdcMetILInstruction, ISdcSerializable, IRefable, System.ICloneable { }

    public interface ISdcReset : ISdcMetILInstruction, ISdcSerializable, IRefable, System.ICloneable { }
}
