/*
 * Maps thousands separator choices to their character strings and back. An unknown enum value
 * gives an empty string, and any unlisted string, such as "_", gives None, so both directions fall
 * back to no separator.
 */
namespace LanreFen.BlueFire.Core.ImportExport;

public static class ThousandsSeparatorConverter
{
    public static string Convert(ThousandsNumberSeparators separator)
    {
        return separator switch
        {
            ThousandsNumberSeparators.None => "",
            ThousandsNumberSeparators.Comma => ",",
            ThousandsNumberSeparators.Point => ".",
            ThousandsNumberSeparators.SingleQuote => "'",
            ThousandsNumberSeparators.Space => " ",
            _ => ""
        };
    }

    public static ThousandsNumberSeparators ConvertBack(string converted)
    {
        // Matching is exact, so a string of two spaces gives None, not Space.
        return converted switch
        {
            "" => ThousandsNumberSeparators.None,
            "," => ThousandsNumberSeparators.Comma,
            "." => ThousandsNumberSeparators.Point,
            "'" => ThousandsNumberSeparators.SingleQuote,
            " " => ThousandsNumberSeparators.Space,
            _ => ThousandsNumberSeparators.None
        };
    }
}
