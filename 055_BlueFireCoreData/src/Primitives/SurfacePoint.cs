/*
 * A vertex subtype for points on a surface that adds no data; it has its own visitor overload, and
 * equality requires both sides to be SurfacePoint.
 */
using System;

namespace BlueFire.Core.Data.Primitives
{
    [Serializable]
    public class SurfacePoint : Vertex
    {
        public override TResult Accept<TResult>(IPrimitiveVisitor<TResult> primitiveVisitor)
        {
            return primitiveVisitor.Visit(this);
        }

        public bool Equals(SurfacePoint obj)
        {
            if (obj == null) { return false; }
            if (ReferenceEquals(objA: this, objB: obj)) { return true; }

            // The SurfacePoint argument binds to Vertex.Equals(Vertex), so the comparison comes
            // down to Size and FitError.
            return base.Equals(obj);
        }

        public override bool Equals(object other)
        {
            // A plain Vertex argument gives false here, even with the same Size and FitError.
            if (!(other is SurfacePoint obj)) { return false; }
            return Equals(obj);
        }
    }
}
