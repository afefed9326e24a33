/*
 * Try-pattern contract turning a primitive into a mesh, cancellable through a token source.
 */
using BlueFire.Core.Data.Primitives;
using LanreFen.BlueFire.Core.Interfaces;
using System.Threading;

namespace BlueFire.Core.Data.Interfaces
{
    public interface ITessellationService
    {
        bool TryTessellate(Primitive primitive, CancellationTokenSource token, out IMesh mesh);
    }
}
