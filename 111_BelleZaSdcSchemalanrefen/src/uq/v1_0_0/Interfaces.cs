// Interfaces of the schema that its classes implement or that its members are typed with, but
// that the generated files do not hold.
using BelleZa.SdcSchema.lanrefen.generated;

namespace BelleZa.SdcSchema.lanrefen.uq.v1_0_0
{
    public interface ISdcFunctionBinaryLog : ISdcSerializable, System.ICloneable { }
    public interface ISdcFunctionCommonLog : ISdcSerializable, System.ICloneable { }
    public interface ISdcFunctionNaturalLog : ISdcSerializable, System.ICloneable { }
    public interface ISdcFunctionSqrt : ISdcSerializable, System.ICloneable { }
    public interface ISdcFunctionTangent : ISdcSerializable, System.ICloneable { }
    public interface ISdcReference : ISdcSerializable, ICloneable { }
}
