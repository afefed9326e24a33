/*
 * Motion that carries IJointMotionParameters.
 */
namespace LanreFen.BlueFire.Core.Data.Motion
{
    public interface IJointMotion : IMotion
    {
        IJointMotionParameters Parameters { get; }
    }
}
