/*
 * Converts points to and from the hardware DTO. ToDto casts each coordinate to float, so a round
 * trip can lose precision beyond about seven significant digits.
 */
using LanreFen.BlueFire.Core.Math;

namespace LanreFen.BlueFire.Core.Extensions
{
    public static class PointExtensions
    {
        public static Point ToPoint(this LanreFen.HW.Common.Point dto)
        {
            return new Point(dto.X, dto.Y, dto.Z);
        }

        public static LanreFen.HW.Common.Point ToDto(this Point p)
        {
            return new LanreFen.HW.Common.Point { X = (float)p.X, Y = (float)p.Y, Z = (float)p.Z };
        }
    }
}
