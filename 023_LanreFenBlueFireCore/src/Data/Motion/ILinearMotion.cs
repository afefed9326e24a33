/*
 * Motion that carries ILinearMotionParameters; the arc and circle motion interfaces extend it.
 */
namespace LanreFen.BlueFire.Core.Data.Motion
{
    public interface ILinearMotion : IMotion
    {
        ILinearMotionParameters Parameters { get; }
    }
}
