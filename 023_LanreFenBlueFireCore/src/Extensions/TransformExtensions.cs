/*
 * Converts transforms to and from the hardware DTO by copying the six components X, Y, Z, Rx, Ry
 * and Rz one to one. The reverse direction builds the Transform through Transform.Create rather
 * than a constructor.
 */
using LanreFen.BlueFire.Core.Math;

namespace LanreFen.BlueFire.Core.Extensions
{
    public static class TransformExtensions
    {
        public static Transform ToTransform(this LanreFen.HW.Common.TransformDTO dto)
        {
            return Transform.Create(dto.X, dto.Y, dto.Z, dto.Rx, dto.Ry, dto.Rz);
        }

        public static LanreFen.HW.Common.TransformDTO ToDto(this Transform t)
        {
            return new LanreFen.HW.Common.TransformDTO { X = t.X, Y = t.Y, Z = t.Z, Rx = t.Rx, Ry = t.Ry, Rz = t.Rz };
        }
    }
}
