/*
 * Security device subtype that adds only a length and a height.
 */
using System;

namespace BlueFire.Core.Data.SecurityDevices
{
    [Serializable] public class LaserBarrier : SecurityDevice
    {
        public double Length { get; set; }
        public double Height { get; set; }
    }
}
