/*
 * A frame primitive that adds a snapping mode, defaulting to Frame, and extends the frame's
 * equality with that mode.
 */
using System;

namespace BlueFire.Core.Data.Primitives
{
    [Serializable]
    public class SnappingFrame : Frame
    {
        public SnappingMode Mode { get; set; } = SnappingMode.Frame;

        public override TResult Accept<TResult>(IPrimitiveVisitor<TResult> primitiveVisitor)
        {
            return primitiveVisitor.Visit(this);
        }

        public bool Equals(SnappingFrame obj)
        {
            if (obj == null) { return false; }
            if (ReferenceEquals(objA: this, objB: obj)) { return true; }
            // The mode is checked first and any remaining checks are handed to the base Equals, so
            // two frames that are equal as frames but differ in mode are not equal.
            return Mode == obj.Mode && base.Equals(obj);
        }

        public override bool Equals(object other)
        {
            // A plain Frame or a null argument gives false, even if its frame data matches.
            if (!(other is SnappingFrame obj)) { return false; }
            return Equals(obj);
        }
    }
}
