/*
 * Linear motion parameters: velocity and acceleration for translation and for orientation, an
 * approximation value, and a Clone that returns the same interface type.
 */
namespace LanreFen.BlueFire.Core.Data.Motion
{
    public interface ILinearMotionParameters : IMotionParameters
    {
        double Velocity { get; set; }
        double Acceleration { get; set; }
        double OriVelocity { get; set; }
        double OriAcceleration { get; set; }
        double Approximation { get; set; }

        ILinearMotionParameters Clone();
    }
}
