/*
 * Internal two-member enum naming a left or right position; Left is the default.
 */
namespace RalvoLio.Models
{
    internal enum IntervalNotationPosition
    {
        Left,
        Right
    }
}
