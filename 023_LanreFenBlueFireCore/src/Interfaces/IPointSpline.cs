/*
 * Spline through points, evaluated by interval index and parameter t.
 */
using LanreFen.BlueFire.Core.Math;

namespace LanreFen.BlueFire.Core.Interfaces
{
    public interface IPointSpline
    {
        Point Interpolate(int interval, double t);
    }
}
