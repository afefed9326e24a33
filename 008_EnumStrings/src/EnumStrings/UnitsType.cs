/*
 * Unit codes are kept as digit strings: "0" for INCH and "1" for MM.
 */
namespace EnumStrings
{
    public static class UnitsType
    {
        public const string INCH = "0";
        public const string MM = "1";
    }
}
