// Interface of the schema that its surface feature class implements, but that no file holds.
namespace BelleZa.SdcSchema.lanrefen.metr.feature.v1_0_0
{
    public interface ISdcSurface : ISdcFeature { }
}
