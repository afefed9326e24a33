/*
 * Three string constants, Auto, Global and Custom, used as fixed text values.
 */
namespace EnumStrings
{
    public static class ScanParameterType
    {
        public const string Atuo = "Auto";
        public const string Global = "Global";
        public const string Custom = "Custom";
    }
}
