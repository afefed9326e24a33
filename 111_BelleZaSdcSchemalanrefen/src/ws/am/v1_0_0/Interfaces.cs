// Interfaces of the schema that its classes implement or that its members are typed with, but
// that the generated files do not hold.
using BelleZa.SdcSchema.lanrefen.generated;

namespace BelleZa.SdcSchema.lanrefen.ws.am.v1_0_0
{
    public interface ISdcAdditiveMachine : ISdcSerializable, System.ICloneable { }
    public interface ISdcAdditivePart : ISdcSerializable, System.ICloneable { }
    public interface ISdcBasePlate : ISdcSerializable, System.ICloneable { }
    public interface ISdcSupportStructure : ISdcSerializable, System.ICloneable { }
}
