/*
 * Joint motion parameters given as acceleration and velocity percentages plus an approximation
 * value; Clone returns the same interface type.
 */
namespace LanreFen.BlueFire.Core.Data.Motion
{
    public interface IJointMotionParameters : IMotionParameters
    {
        double AccelerationPercentage { get; set; }
        double VelocityPercentage { get; set; }
        double Approximation { get; set; }

        IJointMotionParameters Clone();
    }
}
