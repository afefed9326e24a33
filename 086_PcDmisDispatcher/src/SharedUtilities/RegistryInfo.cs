using System;
using Microsoft.Win32;

namespace PcDmisDispatcher.SharedUtilities {
    /// <summary>
    /// Registry Info
    /// </summary>
    public class RegistryInfo {
        /// <summary>
        /// Sub-key info
        /// </summary>
        private string SubKey { get; set; }

        /// <summary>
        /// Constructor
        /// </summary>
        /// <param name="subKey">Sub key</param>
        public RegistryInfo(string subKey) {
            // All reads and writes of this instance go to this sub-key under HKEY_LOCAL_MACHINE.
            SubKey = subKey;
        }

        /// <summary>
        /// Read registry
        /// <para>This verifies the key based on the noted SubKey from within the registry at the HKEY_LOCAL_MACHINE level</para>
        /// </summary>
        /// <param name="key">the key based on the noted SubKey from within the registry at the HKEY_LOCAL_MACHINE level</param>
        public object read(string key) {
            // Throws when the sub-key is missing; a missing value under an existing sub-key gives
            // null.
            var rk = Registry.LocalMachine.OpenSubKey(SubKey);
            if (rk == null) {
                throw new Exception("HKLM SubKey doesn't exist:" + key);
            } else {
                var val = rk.GetValue(key);
                rk.Close();
                return val;
            }
        }

        /// <summary>
        /// Read and write
        /// <para>This verifies the key based on the given SubKey from within the registry at the HKEY_LOCAL_MACHINE level</para>
        /// </summary>
        /// <param name="key">the key based on the noted SubKey from within the registry at the HKEY_LOCAL_MACHINE level</param>
        /// <param name="value">value for the key</param>
        public object write(string key, object value) {
            // Reading first both checks that the sub-key exists and captures the old value to
            // return; writing to HKEY_LOCAL_MACHINE usually needs administrator rights.
            var oldKeyReference = read(key);

            // Write the new registry
            using (var rk = Registry.LocalMachine.OpenSubKey(SubKey, true)) {
                if (rk == null) {
                    throw new Exception("HKLM SubKey doesn't exist:" + key);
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
