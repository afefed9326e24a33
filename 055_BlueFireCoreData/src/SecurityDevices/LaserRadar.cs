/*
 * Security device subtype that adds no members of its own.
 */
using System;

namespace BlueFire.Core.Data.SecurityDevices
{
    [Serializable] public class LaserRadar : SecurityDevice
    {
    }
}
