// What this library (written for a newer .NET) calls on the base library that .NET Framework 4.8 lacks, written here:
// double.TryParse(text, provider, out value), Dictionary.TryAdd and the deconstruction of a KeyValuePair.
using System.Collections.Generic;
using System.Globalization;

namespace PcDmisDispatcher
{
    internal static class Polyfills
    {
        extension(double)
        {
            /// <summary>As .NET 7's: any number style the provider reads (float and thousands).</summary>
            public static bool TryParse(string s, System.IFormatProvider provider, out double result)
            {
                return double.TryParse(s, NumberStyles.Float | NumberStyles.AllowThousands, provider, out result);
            }
        }

        public static bool TryAdd<TKey, TValue>(this Dictionary<TKey, TValue> dictionary, TKey key, TValue value)
        {
            if (dictionary.ContainsKey(key)) return false;
            dictionary.Add(key, value);
            return true;
        }

        public static void Deconstruct<TKey, TValue>(this KeyValuePair<TKey, TValue> pair, out TKey key, out TValue value)
        {
            key = pair.Key;
            value = pair.Value;
        }
    }
}

namespace PcDmisDispatcher
{
    internal static class PathPolyfill
    {
        extension(System.IO.Path)
        {
            /// <summary>As .NET 7's: whether a file or a folder of that path exists.</summary>
            public static bool Exists(string path)
            {
                return System.IO.File.Exists(path) || System.IO.Directory.Exists(path);
            }
        }
    }
}
