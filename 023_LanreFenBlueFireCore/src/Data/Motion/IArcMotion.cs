/*
 * Linear motion that adds an absolute auxiliary transform for the arc.
 */
using LanreFen.BlueFire.Core.Math;

namespace LanreFen.BlueFire.Core.Data.Motion
{
    public interface IArcMotion : ILinearMotion, IMotion
    {
        Transform AuxiliaryAbsoluteTransform { get; }
    }
}
