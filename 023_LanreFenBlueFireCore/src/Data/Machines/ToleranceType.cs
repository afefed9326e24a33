/*
 * Tolerance categories Rotational, Linear, Table, Slider, Default and UserJoint, numbered 0 to 5
 * in order.
 */
using LanreFen.BlueFire.Core.Math.Units;

namespace LanreFen.BlueFire.Core.Data.Machines
{
    public enum ToleranceType
    {
        Rotational,
        Linear,
        Table,
        Slider,
        Default,
        UserJoint
    }
}
