// Interfaces of the schema that its classes implement or that its members are typed with, but
// that the generated files do not hold.
using BelleZa.SdcSchema.lanrefen.generated;

namespace BelleZa.SdcSchema.lanrefen.prd.v1_0_0
{
    public interface ISdcBusinessEntity : ISdcBusinessEntityAbstract { }
    public interface ISdcPort : ISdcSerializable, System.ICloneable { }
    public interface ISdcPart : ISdcSerializable, System.ICloneable { }
    public interface ISdcLinkTo : ISdcBusinessEntity { }
    public interface ISdcInstanceIdentifier : ISdcSerializable, System.ICloneable { }
}
