/*
 * Registers and reads user settings for double and bool values through a shared PcdmisSettings
 * reader and writer. A setting is looked up by section and key joined with no separator. The
 * Create methods store the default as the original value and as all five default values, and write
 * only when the setting doesn't exist yet. The Get methods fall back to the caller's default when
 * the read fails or returns empty text.
 */
using System;
using System.Globalization;
using PcdmisSettings;

namespace RoughnessClassLibrary
{
    public static class RoughnessRegistryService
    {
        private static PcdmisSettingsReader reader = new PcdmisSettingsReader();
        public static PcdmisSettingsWriter settingsWriter = new PcdmisSettingsWriter();

        // RoughnessRegistryService class is consist of a few methods
        // that facilitate the read/write of parameters in the userconfig.xml file
        public static void CreateUserSetting(string section, string key, string guid, double defaultValue)
        {
            // Invariant culture keeps a dot as the decimal mark, so 0.5 is stored as "0.5" under
            // any locale and parses back the same way in GetUserSetting.
            string doubleValue = defaultValue.ToString(CultureInfo.InvariantCulture);

            // Example: section "Scan" and key "Lt" give SearchKey "ScanLt", the same string the
            // Get methods look up.
            var setting = new Setting()
            {
                Section = section,
                Entry = key,
                SearchKey = section + key,
                GuidEntry = guid,
                OriginalValue = doubleValue,
                DataType = DataTypes.Double,
                AccessLevel = AccessLevel.System,
                Group = Group.PartProgram,
                DefaultValues = new string[] { doubleValue, doubleValue, doubleValue, doubleValue, doubleValue },
                IsEnabled = true
            };

            settingsWriter.WriteUserSettingIfNotExist(setting);
        }

        public static void CreateUserSetting(string section, string key, string guid, bool defaultValue)
        {
            // Stored as uppercase TRUE/FALSE, which Convert.ToBoolean reads case-insensitively.
            string boolValue = defaultValue ? "TRUE" : "FALSE";

            var setting = new Setting()
            {
                Section = section,
                Entry = key,
                SearchKey = section + key,
                GuidEntry = guid,
                OriginalValue = boolValue,
                DataType = DataTypes.Bool,
                AccessLevel = AccessLevel.System,
                Group = Group.PartProgram,
                DefaultValues = new string[] { boolValue, boolValue, boolValue, boolValue, boolValue },
                IsEnabled = true
            };

            settingsWriter.WriteUserSettingIfNotExist(setting);
        }

        public static double GetUserSetting(string section, string key, double defaultValue = 0.0)
        {
            string outValue = string.Empty;
            bool status = reader.ReadUserSetting(section + key, ref outValue);

            if (status == false) return defaultValue;

            // Non-empty text that isn't a valid invariant-culture number throws FormatException
            // instead of returning the default.
            if (!string.IsNullOrEmpty(outValue))
                return Convert.ToDouble(outValue, CultureInfo.InvariantCulture);
            else
                return defaultValue;
        }

        public static bool GetUserSetting(string section, string key, bool defaultValue = false)
        {
            string outValue = string.Empty;
            bool status = reader.ReadUserSetting(section + key, ref outValue);

            if (status == false) return defaultValue;

            // Only text that reads as true or false, in any letter case, converts; any other
            // non-empty text throws FormatException.
            if (!string.IsNullOrEmpty(outValue))
                return Convert.ToBoolean(outValue, CultureInfo.InvariantCulture);
            else
                return defaultValue;
        }
    }
}
