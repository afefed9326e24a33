/*
 * Machine subtype with no members, used as the base of the tracker and white-light sensors.
 */
using System;
using BlueFire.Core.Data.Machines;

namespace BlueFire.Core.Data.Sensors
{
    [Serializable] public class Sensor : Machine
    {
    }
}
