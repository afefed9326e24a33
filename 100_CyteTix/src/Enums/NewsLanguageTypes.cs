/*
 * Two language sources, Locale and Application, numbered 0 and 1.
 */
namespace CyteTix.Enums
{
    public enum NewsLanguageTypes
    {
        Locale,
        Application
    }
}
