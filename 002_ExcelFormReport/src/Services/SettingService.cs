/*
 * Creates and reads double and boolean user settings through one shared PcdmisSettingsWriter and
 * one shared PcdmisSettingsReader. Both sides find a setting by a search key made of section and
 * key joined with no separator, so "Report" and "Width" become "ReportWidth". Values are stored as
 * strings: doubles in invariant culture and booleans as TRUE or FALSE. A read falls back to the
 * caller's default when the reader reports failure or returns an empty string.
 */
using System;
using System.Globalization;
using System.Linq;
using System.Windows;
using PcdmisSettings;

namespace ExcelFormReport.Services
{
    public static class SettingService
    {
        public static PcdmisSettingsWriter settingsWriter = new PcdmisSettingsWriter();

        public static PcdmisSettingsReader reader = new PcdmisSettingsReader();

        /// <summary>
        /// Five identical copies of the default fill DefaultValues; with invariant culture, 2.5 is
        /// stored as "2.5" whatever the machine's decimal separator.
        /// </summary>
        public static void CreateUserSetting(string section, string key, string guid, double defaultValue)
        {
            var defaultValueStr = defaultValue.ToString(CultureInfo.InvariantCulture);
            Setting setting = new Setting()
            {
                    Section       = section,
                    Entry         = key,
                    SearchKey     = section + key,
                    GuidEntry     = guid,
                    OriginalValue = defaultValueStr,
                    DataType      = DataTypes.Double,
                    AccessLevel   = AccessLevel.All,
                    Group         = Group.None,
                    DefaultValues = new string[5] { defaultValueStr, defaultValueStr, defaultValueStr, defaultValueStr, defaultValueStr },
                    IsEnabled     = true
            };

            settingsWriter.WriteUserSettingIfNotExist(setting);
        }

        public static void CreateUserSetting(string section, string key, string guid, bool defaultValue)
        {
            var defaultValueStr = defaultValue ? "TRUE" : "FALSE";
            Setting setting = new Setting()
            {
                    Section       = section,
                    Entry         = key,
                    SearchKey     = section + key,
                    GuidEntry     = guid,
                    OriginalValue = defaultValueStr,
                    DataType      = DataTypes.Boolean,
                    AccessLevel   = AccessLevel.All,
                    Group         = Group.None,
                    DefaultValues = new string[5] { defaultValueStr, defaultValueStr, defaultValueStr, defaultValueStr, defaultValueStr },
                    IsEnabled     = true
            };

            settingsWriter.WriteUserSettingIfNotExist(setting);
        }

        /// <summary>
        /// Both GetUserSetting overloads have an optional default, so a call with only section and
        /// key is ambiguous to the compiler; pass a double or bool default to pick one.
        /// </summary>
        public static double GetUserSetting(string section, string key, double defaultValue = 0)
        {
            var searchKey = section + key;

            string value = string.Empty;
            if (!reader.ReadUserSetting(searchKey, ref value, 0))
            {
                return defaultValue;
            }

            if (!string.IsNullOrEmpty(value))
            {
                // Parsed in invariant culture to match how CreateUserSetting wrote it; text that
                // is not a number throws FormatException instead of returning the default.
                return Double.Parse(value, CultureInfo.InvariantCulture);
            }

            return defaultValue;
        }

        public static bool GetUserSetting(string section, string key, bool defaultValue = false)
        {
            var searchKey = section + key;

            string value = string.Empty;
            if (!reader.ReadUserSetting(searchKey, ref value, 0))
            {
                return defaultValue;
            }

            if (!string.IsNullOrEmpty(value))
            {
                // Convert.ToBoolean accepts "true" or "false" in any case, so the stored
                // TRUE/FALSE read back correctly; other text throws FormatException.
                return Convert.ToBoolean(value, CultureInfo.InvariantCulture);
            }

            return defaultValue;
        }
    }
}
