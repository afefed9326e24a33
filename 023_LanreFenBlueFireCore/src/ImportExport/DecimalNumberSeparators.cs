/*
 * Decimal separator choices for number text: point, comma or single quote.
 */
namespace LanreFen.BlueFire.Core.ImportExport
{
    public enum DecimalNumberSeparators
    {
        Point,
        Comma,
        SingleQuote
    }
}
