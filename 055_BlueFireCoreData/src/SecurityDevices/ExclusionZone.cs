/*
 * Security device subtype that adds only width, length and height values.
 */
using System;

namespace BlueFire.Core.Data.SecurityDevices
{
    [Serializable] public class ExclusionZone : SecurityDevice
    {
        public double Width { get; set; }
        public double Length { get; set; }
        public double Height { get; set; }
    }
}
