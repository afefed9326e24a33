/*
 * Maps DecimalNumberSeparators to the character it names and back again. Both directions fall back
 * to the point: an undefined enum value gives ".", and any other string, including null or ";",
 * gives Point. As a result, only the three named separators survive a round trip unchanged.
 */
namespace LanreFen.BlueFire.Core.ImportExport
{
    public static class DecimalSeparatorConverter
    {
        public static string Convert(DecimalNumberSeparators separator)
        {
            switch (separator)
            {
                case DecimalNumberSeparators.Comma:
                    return ",";
                case DecimalNumberSeparators.Point:
                    return ".";
                case DecimalNumberSeparators.SingleQuote:
                    return "'";
                default:
                    return ".";
            }
        }

        public static DecimalNumberSeparators ConvertBack(string converted)
        {
            switch (converted)
            {
                case ",":
                    return DecimalNumberSeparators.Comma;
                case ".":
                    return DecimalNumberSeparators.Point;
                case "'":
                    return DecimalNumberSeparators.SingleQuote;
                default:
                    return DecimalNumberSeparators.Point;
            }
        }
    }
}
