// Interface of the motion-properties schema class, which no file holds.
using BelleZa.SdcSchema.lanrefen.generated;

namespace BelleZa.SdcSchema.amexecute.vm.v1_0_0
{
    public interface ISdcMotionProperties : ISdcSerializable, System.ICloneable { }
}
