using System.Text.RegularExpressions;
using Cannoli.Services.Services;


namespace Adapter.Service.Discover.Services
{
    /// <summary>
    /// Helpers for strings used as web addresses and templates.
    /// </summary>
    public static class StringExtensions
    {
        /// <summary>
        /// Method to replace predefined tokens with values from the <see cref="LanguageService"/>
        /// </summary>
        /// <param name="i_String">String to replace</param>
        /// <returns>Replaced string</returns>
        public static string DeTokenize(this string i_String)
        {
            // Tokens are matched ignoring case and replaced in a fixed order: Name, LongName,
            // ShortName. ShortName is the two-letter language code, except for cultures whose
            // parent is Chinese, which use the full culture name because the script or region must
            // be kept, for example "zh-CN" rather than "zh". The braces are taken as regex
            // characters, but with no digits inside they match literally.
            return Regex.Replace(Regex.Replace(Regex.Replace(i_String, "{Culture.Name}", LanguageService.CurrentLanguage.CultureInfo.Name, RegexOptions.IgnoreCase), "{Culture.LongName}", LanguageService.CurrentLanguage.CultureInfo.TextInfo.CultureName, RegexOptions.IgnoreCase), "{Culture.ShortName}", LanguageService.CurrentLanguage.CultureInfo.Parent.TwoLetterISOLanguageName.Equals("zh", System.StringComparison.InvariantCultureIgnoreCase) ? LanguageService.CurrentLanguage.CultureInfo.Name : LanguageService.CurrentLanguage.CultureInfo.TwoLetterISOLanguageName, RegexOptions.IgnoreCase);
        }

        /// <summary>
        /// Method to replace predefined tokens with values from a customized locale
        /// </summary>
        /// <param name="i_String">String to replace</param>
        /// <param name="i_CultureName">Name of the culture to use as reference</param>
        /// <returns>Replaced string</returns>
        public static string DeTokenize(this string i_String, string i_CultureName)
        {
            // Throws CultureNotFoundException for an unknown name, and a null name throws; neither
            // is caught here.
            var cultureInfo = new System.Globalization.CultureInfo(i_CultureName);
            return Regex.Replace(Regex.Replace(Regex.Replace(i_String, "{Culture.Name}", cultureInfo.Name, RegexOptions.IgnoreCase), "{Culture.LongName}", cultureInfo.TextInfo.CultureName, RegexOptions.IgnoreCase), "{Culture.ShortName}", cultureInfo.Parent.TwoLetterISOLanguageName.Equals("zh", System.StringComparison.InvariantCultureIgnoreCase) ? cultureInfo.Name : cultureInfo.TwoLetterISOLanguageName, RegexOptions.IgnoreCase);
        }
        /// <summary>
        /// Check if <see cref="string"/> is null or empty
        /// </summary>
        /// <param name="i_Source"><see cref="string"/> instance to process</param>
        /// <returns>True if <see cref="string"/> is null or empty</returns>
        public static bool IsNullOrEmpty(this string i_Source)
        {
            return string.IsNullOrEmpty(i_Source);
        }

        /// <param name="i_Src"><see cref="string"/> instance to process</param>
        /// <summary>
        /// Check if <see cref="string"/> is a valid url.
        /// </summary>
        /// <returns>True if <see cref="string"/> is a valid url</returns>
        public static bool IsUrl(this string i_Src)
        {
            // Only absolute addresses count, so a relative path returns false; null also returns
            // false.
            return System.Uri.IsWellFormedUriString(i_Src, System.UriKind.Absolute);
        }
    }
}
