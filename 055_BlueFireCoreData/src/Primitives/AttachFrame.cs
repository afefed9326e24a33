using System;

namespace BlueFire.Core.Data.Primitives
{
    /// <summary>
    /// A frame an item is attached to; a Frame with a visitor overload of its own.
    /// </summary>
    [Serializable]
    public class AttachFrame : Frame
    {
        public override TResult Accept<TResult>(IPrimitiveVisitor<TResult> primitiveVisitor)
        {
            return primitiveVisitor.Visit(this);
        }
    }
}
