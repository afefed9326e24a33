// Interfaces of the schema that its classes implement or that its members are typed with, but
// that the generated files do not hold.
using BelleZa.SdcSchema.lanrefen.generated;

namespace BelleZa.SdcSchema.lanrefen.st.v1_0_0
{
    public interface ISdcTime : ISdcSerializable, System.ICloneable { }
    public interface ISdcLength : ISdcSerializable, System.ICloneable { }
    public interface ISdcLength3 : ISdcSerializable, System.ICloneable { }
    public interface ISdcMass : ISdcSerializable, System.ICloneable { }
    public interface ISdcAngle : ISdcSerializable, System.ICloneable { }
    public interface ISdcArea : ISdcSerializable, System.ICloneable { }
    public interface ISdcPower : ISdcSerializable, System.ICloneable { }
    public interface ISdcVelocity : ISdcSerializable, System.ICloneable { }
    public interface ISdcVolume : ISdcSerializable, System.ICloneable { }
}
