/*
 * A sphere primitive defined only by its radius; it is a point primitive, dispatches to visitors,
 * and compares by radius.
 */
using System;
using BlueFire.Core.Data.Interfaces;
using LanreFen.BlueFire.Core.Math;

namespace BlueFire.Core.Data.Primitives
{
    [Serializable]
    public class Sphere : Primitive, IPointPrimitive
    {
        public double Radius { get; set; }

        public override TResult Accept<TResult>(IPrimitiveVisitor<TResult> primitiveVisitor)
        {
            return primitiveVisitor.Visit(this);
        }

        public override string ToString()
        {
            // The text shows only the radius, not the position.
            return $"Sphere with Radius:{Radius}";
        }

        public bool Equals(Sphere obj)
        {
            if (obj == null) { return false; }
            if (ReferenceEquals(objA: this, objB: obj)) { return true; }

            // Only the radius counts, through BfMath.Equals, so two spheres of equal radius at
            // different positions are equal.
            return BfMath.Equals(Radius, obj.Radius);
        }

        public override bool Equals(object other)
        {
            // A non-Sphere or null argument gives false before the radius is compared.
            if (!(other is Sphere obj)) { return false; }
            return Equals(obj);
        }
    }
}
