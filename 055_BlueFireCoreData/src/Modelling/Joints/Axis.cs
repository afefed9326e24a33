/*
 * Axis names, with None as the default, and joint motion kinds.
 */
namespace BlueFire.Core.Data.Modelling.Joints
{
    public enum Axis
    {
        None,
        X,
        Y,
        Z
    }

    public enum JointMotionType
    {
        Rotational,
        Linear,
        NoJoint
    }
}
