/*
 * Saves and loads a single file name string under the value name "PathXMLFileNameRegistry". Key
 * selection and store selection follow the same pattern as the default group name: a settings
 * handler in the "Option" section when Core.ArgumentListInfo.Version is set, and the Windows
 * registry under KeyName otherwise. The string is stored exactly as given, with no translation.
 */
using System;

namespace ConfigServerInterface
{
    public class PathXMLFileNameRegistry
    {
        private const string _fixedKeyName = "HKEY_CURRENT_USER\\Software\\Garrolor\\PC-DMIS\\Option";
        private const string _fixedSectionName = "\\Option";
        private const string _value = "PathXMLFileNameRegistry";

        public PathXMLFileNameRegistry()
        {
        }

        /// <summary>
        /// The supplied RegistryKeyPath with "\Option" appended, or the fixed key when no path was
        /// supplied.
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

        public void WritePathXMLFileName(string name)
        {
            // A null name is ignored and leaves any stored value untouched.
            if (name == null)
            {
                return;
            }

            if (Core.ArgumentListInfo.Version != null)
            {
                string section = _fixedSectionName.Replace("\\", "");
                PcdmisSettings.SettingsHandler handler =
                    new PcdmisSettings.SettingsHandler(Core.ArgumentListInfo.Version);
                handler.SetValue(1, section, _value, name);
            }
            else
            {
                string keyName = KeyName;
                if (!string.IsNullOrEmpty(keyName))
                {
                    Microsoft.Win32.Registry.SetValue(keyName, _value, name,
                        Microsoft.Win32.RegistryValueKind.String);
                }
            }
        }

        /// <summary>
        /// In the settings handler branch, the result stays "" unless GetValue fills it through the
        /// ref argument; its return value is not checked. In the registry branch, a missing value
        /// yields "" and a missing key yields null.
        /// </summary>
        public string ReadWritePathXMLFileName()
        {
            string pathXmlFileName = "";
            if (Core.ArgumentListInfo.Version != null)
            {
                string section = _fixedSectionName.Replace("\\", "");
                PcdmisSettings.SettingsHandler handler =
                    new PcdmisSettings.SettingsHandler(Core.ArgumentListInfo.Version);
                handler.GetValue(1, section, _value, ref pathXmlFileName);
            }
            else
            {
                string keyName = KeyName;
                if (!string.IsNullOrEmpty(keyName))
                {
                    pathXmlFileName = (string)Microsoft.Win32.Registry.GetValue(keyName, _value, "");
                }
            }

            return pathXmlFileName;
        }
    }
}
