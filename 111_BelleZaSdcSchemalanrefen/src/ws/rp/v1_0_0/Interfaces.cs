// Interfaces of the schema that its classes implement or that its members are typed with, but
// that the generated files do not hold.
using BelleZa.SdcSchema.lanrefen.generated;

namespace BelleZa.SdcSchema.lanrefen.ws.rp.v1_0_0
{
    public interface ISdcDigimatProject : ISdcModel, ISdcSerializable, System.ICloneable { }
    public interface ISdcInputDeck : ISdcSerializable, System.ICloneable { }
}
