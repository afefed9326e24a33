using Microsoft.Win32;

namespace ConfigServerBridge
{
    public class RegistryStringFetcher
    {
        /// <summary>
        /// The 64-bit view is checked first, and the 32-bit view only when that yields null. So a
        /// value in the 64-bit view wins if both views have one.
        /// </summary>
        public string GetString(RegistryHive regBase, string keyName, string valueName)
        {
            string stringFound = null;

            // First try the 64bit Registry View
            stringFound = GetStringInternal(regBase, RegistryView.Registry64, keyName, valueName);

            if (stringFound != null)
            {
                return stringFound;
            }

            // Didn't find anything in the 64bit View, so try the 32bit View
            stringFound = GetStringInternal(regBase, RegistryView.Registry32, keyName, valueName);
            return stringFound;
        }

        /// <summary>
        /// The cast throws if the value exists but is not a string.
        /// </summary>
        private string GetStringInternal(RegistryHive regBase, RegistryView regView, string keyName, string valueName)
        {
            string stringFound = null;

            // Open the specified Registry View
            RegistryKey regKey = RegistryKey.OpenBaseKey(regBase, regView).OpenSubKey(keyName);

            if (regKey != null)
            {
                // The key was found, so look for the value
                stringFound = (string)regKey.GetValue(valueName);
            }
            return stringFound;
        }
    }
}
