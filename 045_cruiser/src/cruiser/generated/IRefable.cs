// The interface of every schema object that carries its own reference; this older schema's
// references are SdcRef objects (the later schema's IRefable gives an Sdc__Ref struct instead).
namespace cruiser.generated
{
    public interface IRefable
    {
        SdcRef Ref { get; }
    }
}
