/*
 * Routes typed reads and writes to string-based providers, chosen by name or, by default, the
 * first one registered. Intialize must run before any other call, or the Providers getter throws.
 * Values pass through TypeDescriptor converters with the invariant culture, so 1.5 is stored as
 * "1.5" whatever the user's locale. Load and Save are passed to every provider in registration
 * order.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Linq;
using System.Linq.Expressions;
using Cannoli.UniversalSettings.Interfaces;

namespace Cannoli.UniversalSettings
{
    /// <summary>
    /// The application's settings, kept by named providers. A key without a provider name goes to
    /// the first provider. Values are stored as invariant text and converted back on Get.
    /// </summary>
    public static class Settings
    {
        private static List<ISettingsProvider> _providers;

        public static void Intialize(IEnumerable<ISettingsProvider> i_Providers)
        {
            // Replaces any earlier providers; null or an empty list leaves Settings uninitialized.
            _providers = i_Providers?.ToList();
        }

        public static void Intialize(ISettingsProvider i_Provider)
        {
            Intialize(new[] { i_Provider });
        }

        public static void Load() => Providers.ForEach(i_P => i_P.Load());

        public static void Save() => Providers.ForEach(i_P => i_P.Save());

        public static T Get<T>(string i_Key) => Get(i_Key, default(T));

        public static T Get<T>(string i_Key, T i_DefaultValue) => Get(Providers.First(), i_Key, i_DefaultValue);

        /// <summary>
        /// An unknown provider name gives the default value rather than an error.
        /// </summary>
        public static T Get<T>(string i_Provider, string i_Key, T i_DefaultValue) => Get(Provider(i_Provider), i_Key, i_DefaultValue);

        /// <summary>
        /// Reads the key named after the property, so Get(() =&gt; Width, 100) reads "Width".
        /// </summary>
        public static T Get<T>(Expression<Func<T>> i_Property, T i_DefaultValue) => Get(MemberName(i_Property), i_DefaultValue);

        public static void Set<T>(string i_Key, T i_Value) => Set(Providers.First(), i_Key, i_Value);

        public static void Set<T>(string i_Provider, string i_Key, T i_Value) => Set(Provider(i_Provider), i_Key, i_Value);

        /// <summary>
        /// Stores the property's current value under its name; the expression is compiled and
        /// invoked to get that value.
        /// </summary>
        public static void Set<T>(Expression<Func<T>> i_Property) => Set(MemberName(i_Property), i_Property.Compile()());

        /// <summary>
        /// Throws ArgumentNullException until Intialize has been given providers.
        /// </summary>
        private static List<ISettingsProvider> Providers
        {
            get
            {
                if (_providers == null || _providers.Count == 0)
                    throw new ArgumentNullException("providers", "Settings.Intialize has not been called");
                return _providers;
            }
        }

        private static ISettingsProvider Provider(string i_Name) => Providers.FirstOrDefault(i_P => i_P.Name == i_Name);

        private static T Get<T>(ISettingsProvider i_Provider, string i_Key, T i_DefaultValue)
        {
            // A missing key, a stored null or an unknown provider all give the default.
            if (i_Provider == null || !i_Provider.TryGetValue(i_Key, out var text) || text == null)
                return i_DefaultValue;

            try
            {
                return (T)TypeDescriptor.GetConverter(typeof(T)).ConvertFromInvariantString(text);
            }
            catch (Exception)
            {
                // A text that fails to convert, such as "abc" for an int, also gives the default.
                return i_DefaultValue;
            }
        }

        private static void Set<T>(ISettingsProvider i_Provider, string i_Key, T i_Value)
        {
            // Unlike Get, writing to an unknown provider name throws.
            if (i_Provider == null)
                throw new ArgumentException("No settings provider of that name", nameof(i_Provider));

            // Null is passed on as null rather than converted.
            i_Provider.SetValue(i_Key, i_Value == null ? null : TypeDescriptor.GetConverter(typeof(T)).ConvertToInvariantString(i_Value));
        }

        private static string MemberName<T>(Expression<Func<T>> i_Property)
        {
            return (i_Property.Body as MemberExpression)?.Member.Name ?? throw new ArgumentException("expression must be a property expression");
        }
    }
}
