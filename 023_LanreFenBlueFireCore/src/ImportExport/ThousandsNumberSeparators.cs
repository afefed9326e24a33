/*
 * Thousands separator choices; None is 0, so an unset value means no separator.
 */
namespace LanreFen.BlueFire.Core.ImportExport
{
    public enum ThousandsNumberSeparators
    {
        None,
        Comma,
        Point,
        SingleQuote,
        Space
    }
}
