/*
 * Triangle of three Point3F corners that MessagePack stores under keys 0 to 2. It has operators
 * that shift every corner by the same Vector3, and value equality that compares the corners in
 * order.
 */
using MessagePack;
using System;
using System.Numerics;
using Point3F = LanreFen.BlueFire.Core.Math.Point3F;

namespace LanreFen.BlueFire.Core.Collisions
{
    [MessagePackObject]
    public struct MeshTriangle : IEquatable<MeshTriangle>
    {
        [Key(0)]
        public Point3F Pa;
        [Key(1)]
        public Point3F Pb;
        [Key(2)]
        public Point3F Pc;

        public MeshTriangle(Point3F pa, Point3F pb, Point3F pc)
        {
            Pa = pa;
            Pb = pb;
            Pc = pc;
        }

        /// <summary>
        /// Each corner is moved by the same vector, and a new triangle is returned. Because the
        /// triangle is a struct, the operand passed in is not changed.
        /// </summary>
        public static MeshTriangle operator +(MeshTriangle triangle, Vector3 translation)
        {
            return new MeshTriangle(
                triangle.Pa + translation,
                triangle.Pb + translation,
                triangle.Pc + translation
            );
        }

        public static MeshTriangle operator -(MeshTriangle triangle, Vector3 translation)
        {
            return new MeshTriangle(
                triangle.Pa - translation,
                triangle.Pb - translation,
                triangle.Pc - translation
            );
        }

        /// <summary>
        /// Equality depends on corner order: a triangle listing the same corners as (Pb, Pc, Pa) is
        /// not equal to this one.
        /// </summary>
        public bool Equals(MeshTriangle other)
        {
            return Pa.Equals(other.Pa) && Pb.Equals(other.Pb) && Pc.Equals(other.Pc);
        }

        public override bool Equals(object obj)
        {
            if (obj is MeshTriangle other)
            {
                return Equals(other);
            }

            return false;
        }

        /// <summary>
        /// Combines the corner hashes by multiplying by 397 and XOR-ing, in an unchecked block so
        /// overflow wraps around instead of throwing. The order dependency matches Equals.
        /// </summary>
        public override int GetHashCode()
        {
            unchecked
            {
                var hashCode = Pa.GetHashCode();
                hashCode = (hashCode * 397) ^ Pb.GetHashCode();
                hashCode = (hashCode * 397) ^ Pc.GetHashCode();
                return hashCode;
            }
        }
    }
}
