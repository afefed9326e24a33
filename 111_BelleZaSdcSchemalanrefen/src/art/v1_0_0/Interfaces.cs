// Interfaces of the schema that its classes implement or that its members are typed with, but
// that the generated files do not hold.
using BelleZa.SdcSchema.lanrefen.generated;

namespace BelleZa.SdcSchema.lanrefen.art.v1_0_0
{
    public interface ISdcThumbnailObject : ISdcSerializable, System.ICloneable { }
    public interface ISdcAudioObject : ISdcSerializable, System.ICloneable { }
    public interface ISdcImageObject : ISdcSerializable, System.ICloneable { }
    public interface ISdcVideoObject : ISdcSerializable, System.ICloneable { }
}
