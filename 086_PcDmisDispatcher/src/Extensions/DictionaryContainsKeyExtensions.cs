/*
 * Case-insensitive key lookups for dictionaries keyed by string, holding either strings or
 * doubles. Each method scans every key with an invariant-culture, ignore-case comparison instead
 * of relying on the dictionary's own comparer.
 */
using System.Collections.Generic;
using System.Linq;

namespace PcDmisDispatcher.Extensions
{
    public static class DictionaryContainsKeyExtensions
    {
        public static bool ContainsKeyString(this Dictionary<string, string> dictionary, string keyString)
        {
            if (!string.IsNullOrEmpty(keyString))
            {
                // This is a linear scan over all keys, so a stored "Tol" matches a query of "TOL".
                return dictionary.Keys.OfType<string>().Any(k => string.Equals(k, keyString, System.StringComparison.InvariantCultureIgnoreCase));
            }

            // Only a null or empty key reaches this line. It is checked with the dictionary's own
            // comparer, so an empty key matches only an exactly empty stored key.
            return dictionary.ContainsKey(keyString);
        }

        public static string GetValueFromKey(this Dictionary<string, string> dictionary, string keyString)
        {
            // If several keys differ only by case, whichever the dictionary enumerates first
            // supplies the value. No match returns null.
            string key = dictionary.Keys.OfType<string>().FirstOrDefault(k => string.Equals(k, keyString, System.StringComparison.InvariantCultureIgnoreCase));

            if (key != null)
                return dictionary[key];

            else
                return null;
        }

        public static bool ContainsKeyString(this Dictionary<string, double> dictionary, string keyString)
        {
            if (!string.IsNullOrEmpty(keyString))
            {
                return dictionary.Keys.OfType<string>().Any(k => string.Equals(k, keyString, System.StringComparison.InvariantCultureIgnoreCase));
            }

            return dictionary.ContainsKey(keyString);
        }

        /// <summary>
        /// The return type is nullable, so a missing key (null) can be told apart from a stored
        /// 0.0.
        /// </summary>
        public static double? GetValueFromKey(this Dictionary<string, double> dictionary, string keyString)
        {
            string key = dictionary.Keys.OfType<string>().FirstOrDefault(k => string.Equals(k, keyString, System.StringComparison.InvariantCultureIgnoreCase));

            if (key != null)
                return dictionary[key];

            else
                return null;
        }

    }
}
