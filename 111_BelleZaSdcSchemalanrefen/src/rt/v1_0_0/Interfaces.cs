// Interfaces of the schema that its classes implement or that its members are typed with, but
// that the generated files do not hold.
using BelleZa.SdcSchema.lanrefen.generated;

namespace BelleZa.SdcSchema.lanrefen.rt.v1_0_0
{
    public interface ISdcDataObjectAbstract : BelleZa.SdcSchema.lanrefen.prd.v1_0_0.ISdcBusinessEntityAbstract, System.ICloneable { }
    public interface ISdcDataObject : ISdcDataObjectAbstract { }
    public interface ISdcDetailsAbstract : ISdcSerializable, System.ICloneable { }
    public interface ISdcIndexAbstract : ISdcSerializable, System.ICloneable { }
    public interface ISdcLayoutAbstract : ISdcSerializable, System.ICloneable { }
    public interface ISdcSetAbstract : ISdcSerializable, System.ICloneable { }
}
