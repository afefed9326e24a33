/*
 * Robot configuration with a RobotType, a list of ints as its unique code, and a check of whether
 * linear motion to another configuration is possible. ToString is redeclared with new, so it is a
 * required member of the interface, and a public ToString override on the implementing class
 * satisfies it.
 */
using System.Collections.Generic;

namespace LanreFen.BlueFire.Core.Data.Motion
{
    public interface IConfiguration
    {
        RobotType Type { get; }

        new string ToString();
        List<int> UniqueCode { get; }
        bool IsLinearMotionPossible(IConfiguration otherConfiguration);
    }
}
