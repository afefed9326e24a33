/*
 * A fixed point primitive that may carry a reflector key. Its equality depends on Id alone, and
 * its text shows the origin and the reflector when one is present.
 */
using System;
using LanreFen.BlueFire.Core.Data;

namespace BlueFire.Core.Data.Primitives
{
    [Serializable]
    public class StaticPoint : Primitive
    {
        public BfKey Reflector { get; set; }

        public override TResult Accept<TResult>(IPrimitiveVisitor<TResult> primitiveVisitor)
        {
            return primitiveVisitor.Visit(this);
        }

        public bool Equals(StaticPoint obj)
        {
            if (obj == null) { return false; }
            if (ReferenceEquals(objA: this, objB: obj)) { return true; }

            // Identity is by Id, not by geometry: two points at the same origin with different Ids
            // differ, and moving a point keeps it equal to itself.
            return Equals(objA: Id, objB: obj.Id);
        }

        public override bool Equals(object other)
        {
            // The pattern match rejects null and other types before the typed comparison runs.
            return other is StaticPoint obj && Equals(obj);
        }

        public override string ToString()
        {
            // The reflector part is added only when a key is set, so a point without one prints
            // only its origin.
            if (Reflector is not null)
                return $"Static point: {Transform.Origin}. Reflector:{Reflector}";
            else
                return $"Static point: {Transform.Origin}";
        }
    }
}
