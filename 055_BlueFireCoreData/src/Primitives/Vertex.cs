/*
 * A point primitive with a display size and an optional fit error. It dispatches to visitors and
 * defines equality by its size and fit error only.
 */
using System;
using BlueFire.Core.Data.Fitting;
using BlueFire.Core.Data.Interfaces;
using LanreFen.BlueFire.Core.Math;

namespace BlueFire.Core.Data.Primitives
{
    [Serializable]
    public class Vertex : Primitive, IPointPrimitive
    {
        /// <summary>
        /// This starts at 3 unless set.
        /// </summary>
        public float Size { get; set; } = 3f;
        public FitPointError FitError { get; set; }

        public override TResult Accept<TResult>(IPrimitiveVisitor<TResult> primitiveVisitor)
        {
            return primitiveVisitor.Visit(this);
        }

        public bool Equals(Vertex obj)
        {
            if (obj == null) { return false; }
            if (ReferenceEquals(objA: this, objB: obj)) { return true; }

            // The size is compared first through BfMath.Equals, and any mismatch ends the check
            // before the fit error is looked at.
            if (!BfMath.Equals(Size, obj.Size))
                return false;
            // If both fit errors are null the result is true; if only the other is null,
            // FitError.Equals decides; if only this one is null, the result is false.
            return (FitError ?? obj.FitError) == null || FitError != null && FitError.Equals(obj.FitError);
        }

        public override bool Equals(object other)
        {
            if (!(other is Vertex obj)) { return false; }

            return Equals(obj);
        }
    }
}
