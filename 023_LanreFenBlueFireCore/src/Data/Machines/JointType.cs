/*
 * Joint kind; Unknown is 0, so an unset value reads as Unknown.
 */
namespace LanreFen.BlueFire.Core.Data.Machines
{
    public enum JointType
    {
        Unknown,
        Rotational,
        Linear
    }
}
