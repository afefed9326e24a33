/*
 * Spline through transforms: Interpolate works on an interval and t, and CalculateLength uses 10
 * steps unless another count is given.
 */
using LanreFen.BlueFire.Core.Math;

namespace LanreFen.BlueFire.Core.Interfaces
{
    public interface ITransformSpline
    {
        Transform Interpolate(int interval, double t);
        double CalculateLength(int steps = 10);
    }
}
