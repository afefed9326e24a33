/*
 * A primitive made of an ordered list of transforms and drawn as edge lines by default. It
 * supports visitor dispatch, deep cloning of its points, and equality that compares only those
 * points.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using LanreFen.BlueFire.Core.Math;

namespace BlueFire.Core.Data.Primitives
{
    [Serializable]
    public class PolyLine : Primitive
    {
        public PolyLine()
        {
            // The base default style is overridden so that a polyline shows as lines rather than
            // surfaces.
            VisibilityStyle = VisibilityStyle.EdgeLine;
        }

        public List<Transform> Points { get; set; }

        public override TResult Accept<TResult>(IPrimitiveVisitor<TResult> primitiveVisitor)
        {
            return primitiveVisitor.Visit(this);
        }

        public override Item Clone()
        {
            var copy = (PolyLine)base.Clone();
            // Points must not be null here; each transform is cloned through its own Clone into a
            // new list, so the copy has its own list rather than the original's.
            copy.Points = Points.Select(point => point.Clone()).ToList();
            return copy;
        }

        /// <summary>
        /// Only Points are compared; base members such as Transform are not consulted, so two lines
        /// with equal points in different places are equal.
        /// </summary>
        public bool Equals(PolyLine obj)
        {
            if (obj == null) { return false; }
            if (ReferenceEquals(objA: this, objB: obj)) { return true; }

            // If both lists are null the result is true; if one is null it is false; otherwise the
            // counts must match and the elements must be equal pairwise in order, so [a,b] against
            // [b,a] gives false.
            return (Points ?? obj.Points) == null ||
                   Points != null && obj.Points != null && Points.Count == obj.Points.Count &&
                   Points.SequenceEqual(obj.Points);
        }

        public override bool Equals(object other)
        {
            // Any non-PolyLine, including null, gives false; otherwise the typed overload decides.
            if (!(other is PolyLine obj)) { return false; }
            return Equals(obj);
        }
    }
}
