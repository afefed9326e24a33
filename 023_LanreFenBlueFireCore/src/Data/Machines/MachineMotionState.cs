/*
 * Motion status of a machine; Moving is 0, so an unset value reads as Moving.
 */
namespace LanreFen.BlueFire.Core.Data.Machines
{
    public enum MachineMotionState
    {
        Moving,
        Idle,
        Error
    }
}
