/*
 * Linear motion that adds the circle's absolute normal and center point.
 */
using LanreFen.BlueFire.Core.Math;

namespace LanreFen.BlueFire.Core.Data.Motion
{
    public interface ICircleMotion : ILinearMotion, IMotion
    {
        NormalVector AbsoluteNormal { get; }
        Point AbsoluteCenter { get; }
    }
}
