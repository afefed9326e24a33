/*
 * Picks and applies the UI language: the available list holds only the default language, any
 * lookup that finds no match falls back to it, and initialization switches the resource culture
 * and the thread's UI culture together.
 */
using System.Linq;
using System.Threading;
using Cannoli.Services.Models;

namespace Cannoli.Services.Services {
    public class LanguageService {
        private static readonly Language _defaultLanguage = new Language("en");

        public static readonly System.Collections.Generic.List<Language> AvailableLanguages = new System.Collections.Generic.List<Language>() {
            _defaultLanguage,
        };

        public static Language CurrentLanguage => new Language(Thread.CurrentThread.CurrentUICulture);

        public static Language GetValidLanguage(string i_DesiredLanguageCode = null) {
            // Codes are compared by exact string match, so a two-letter code and a three-letter
            // code for the same language do not match.
            i_DesiredLanguageCode ??= Thread.CurrentThread.CurrentUICulture.ThreeLetterISOLanguageName;

            var language = AvailableLanguages.FirstOrDefault(i_X => i_X.Code == i_DesiredLanguageCode);

            return language ?? _defaultLanguage;
        }

        public static void InitializeLanguage(Language i_TargetLanguage) {
            // Cached resource sets are released first so that later lookups load strings for the
            // new culture.
            Properties.Resources.ResourceManager.ReleaseAllResources();

            Properties.Resources.Culture = i_TargetLanguage.CultureInfo;
            Thread.CurrentThread.CurrentUICulture = i_TargetLanguage.CultureInfo;
        }
    }
}
