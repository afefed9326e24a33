using System;
using Microsoft.Win32;

namespace PcDmisDispatcher.SharedUtilities {
    /// <summary>
    /// Registry Info
    /// </summary>
    public class CurrentRegistryInfo {
        /// <summary>
        /// Sub-key info
        /// </summary>
        private string SubKey { get; set; }

        /// <summary>
        /// Constructor
        /// </summary>
        /// <param name="subKey">Sub key attribute</param>
        public CurrentRegistryInfo(string subKey) {
            // All reads and writes of this instance go to this sub-key under HKEY_CURRENT_USER.
            SubKey = subKey;
        }

        /// <summary>
        /// Current User Read registry
        /// <para>This verifies the key based on the given SubKey from within the registry at the HKEY_CURRENT_USER level</para>
        /// </summary>
        /// <param name="key">the key based on the given SubKey from within the registry at the HKEY_CURRENT_USER level</param>
        public object CurrentUserread(string key) {
            // Throws when the sub-key is missing; a missing value under an existing sub-key gives
            // null.
            var rk = Registry.CurrentUser.OpenSubKey(SubKey);
            if (rk == null) {
                throw new Exception("HKCU SubKey doesn't exist:" + key);
            } else {
                var val = rk.GetValue(key);
                rk.Close();
                return val;
            }
        }

        /// <summary>
        /// Current User Read and write
        /// <para>This verifies the key based on the given SubKey from within the registry at the HKEY_CURRENT_USER level</para>
        /// </summary>
        /// <param name="key">the key based on the given SubKey from within the registry at the HKEY_CURRENT_USER level</param>
        /// <param name="value">value for the key</param>
        public object CurrentUserwrite(string key, object value) {
            // Reading first captures the previous value to return and throws if the sub-key is
            // missing.
            var oldKeyReference = CurrentUserread(key);

            // write the new registry
            using (var rk = Registry.CurrentUser.OpenSubKey(SubKey, true)) {
                if (rk == null) {
                    throw new Exception("HKCU SubKey doesn't exist:" + key);
                } else {
                    rk.SetValue(key, value);
                    rk.Close();
                }
            }

            // The value before the write, or null if it did not exist, so the caller can restore
            // it.
            return oldKeyReference;
        }
    }
}
