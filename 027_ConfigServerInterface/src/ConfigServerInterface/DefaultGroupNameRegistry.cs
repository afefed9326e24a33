/*
 * Saves and loads the default measurement strategy group name, converting it with
 * GroupNameTranslator: server form on write, display form on read. When
 * Core.ArgumentListInfo.Version is set, the value goes through a settings handler in the "Option"
 * section. Otherwise it goes straight to the Windows registry under KeyName. Version decides the
 * store on both reads and writes, so a value written through one store is not seen through the
 * other. Reads return an empty string when nothing is stored.
 */
using System;

namespace ConfigServerInterface
{
    public class DefaultGroupNameRegistry
    {
        /// <summary>
        /// Full key used when no registry key path was supplied on the argument list.
        /// </summary>
        private const string _fixedKeyName = "HKEY_CURRENT_USER\\Software\\Garrolor\\PC-DMIS\\Option";
        /// <summary>
        /// Appended to a supplied key path to form the registry key; with the backslash removed it
        /// also becomes the section name "Option" for the settings handler.
        /// </summary>
        private const string _fixedSectionName = "\\Option";
        private const string _value = "DefaultMeasurementStrategyGroup";
        private ConfigServerBridge.GroupNameTranslator _nameTranslator;

        public DefaultGroupNameRegistry()
        {
            _nameTranslator = new ConfigServerBridge.GroupNameTranslator();
        }

        /// <summary>
        /// Example: a RegistryKeyPath of "HKEY_CURRENT_USER\Software\App" gives
        /// "HKEY_CURRENT_USER\Software\App\Option".
        /// </summary>
        public string KeyName
        {
            get
            {
                if (Core.ArgumentListInfo.RegistryKeyPath != null)
                {
                    return Core.ArgumentListInfo.RegistryKeyPath + _fixedSectionName;
                }

                return _fixedKeyName;
            }
        }

        public void WriteDefaultGroupName(string groupName)
        {
            // A null name is ignored, so nothing is cleared or overwritten.
            if (groupName == null)
            {
                return;
            }

            string groupToSave = _nameTranslator.GetServerString(groupName);
            // A non-null Version takes precedence, and the registry is not touched in that case.
            if (Core.ArgumentListInfo.Version != null)
            {
                string section = _fixedSectionName.Replace("\\", "");
                PcdmisSettings.SettingsHandler handler =
                    new PcdmisSettings.SettingsHandler(Core.ArgumentListInfo.Version);
                handler.SetValue(1, section, _value, groupToSave);
            }
            else
            {
                string keyName = KeyName;
                if (!string.IsNullOrEmpty(keyName))
                {
                    // Registry.SetValue creates the key if it does not exist yet, and stores the
                    // value as a string.
                    Microsoft.Win32.Registry.SetValue(keyName, _value, groupToSave,
                        Microsoft.Win32.RegistryValueKind.String);
                }
            }
        }

        public string ReadDefaultGroupName()
        {
            string defaultGroupName = "";
            if (Core.ArgumentListInfo.Version != null)
            {
                string section = _fixedSectionName.Replace("\\", "");
                PcdmisSettings.SettingsHandler handler =
                    new PcdmisSettings.SettingsHandler(Core.ArgumentListInfo.Version);
                string groupName = string.Empty;
                // The name is translated only when GetValue reports success; otherwise the result
                // stays empty.
                if (handler.GetValue(1, section, _value, ref groupName))
                {
                    defaultGroupName = _nameTranslator.GetDisplayString(groupName);
                }
            }
            else
            {
                string keyName = KeyName;
                if (!string.IsNullOrEmpty(keyName))
                {
                    // Registry.GetValue returns the default "" when the value is missing, but null
                    // when the key itself is missing; the null check below covers that second
                    // case.
                    string groupName = (string)Microsoft.Win32.Registry.GetValue(keyName, _value, ""
                        );
                    if (groupName != null)
                    {
                        defaultGroupName = _nameTranslator.GetDisplayString(groupName);
                    }
                }
            }

            return defaultGroupName;
        }
    }
}
