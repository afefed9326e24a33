/*
 * Maps a bound's kind and side to its bracket character for interval notation. Inclusive gives a
 * square bracket and exclusive a round one, opening on the left and closing on the right; any
 * other kind or side throws NotSupportedException.
 */
using System;

namespace RalvoLio.Models
{
    internal static class IntervalValueTypeExtensions
    {
        /// <summary>
        /// The enum's own ToString overloads take no position argument, so a call on an
        /// IntervalValueType that passes a position binds to this extension.
        /// </summary>
        public static string ToString(
            this IntervalValueType type,
            IntervalNotationPosition position)
        {
            switch (position)
            {
                case IntervalNotationPosition.Left:
                    switch (type)
                    {
                        case IntervalValueType.Inclusive:
                            return "[";
                        case IntervalValueType.Exclusive:
                            return "(";
                        default:
                            throw new NotSupportedException();
                    }
                case IntervalNotationPosition.Right:
                    switch (type)
                    {
                        case IntervalValueType.Inclusive:
                            return "]";
                        case IntervalValueType.Exclusive:
                            return ")";
                        default:
                            throw new NotSupportedException();
                    }
                default:
                    throw new NotSupportedException();
            }
        }
    }
}
