using PcdmisSettings;
using PcdQdas_ObjectLibrary;
using Microsoft.Win32;


namespace BriveLix
{
    /// <summary>
    /// Provides helper methods for accessing Q-DAS related registry entries
    /// in the PC-DMIS settings JSON file.
    /// </summary>
    public static class QdasRegistryService
    {
        /// <summary>
        /// Retrieves the value stored under the specified Q-DAS registry key.
        /// </summary>
        /// <param name="keyName">Name of the registry key.</param>
        /// <returns>The value associated with the key or <c>null</c> when not found.</returns>
        public static object GetRegistryKey(string keyName)
        {

            // The settings file is rebuilt from the installed version on every call, so results
            // follow whichever version FileManager reports at call time.
            PcdmisSettingsReader reader = new PcdmisSettingsReader();

            // The lookup key is this prefix joined directly to keyName with no separator, so a
            // keyName of "Path" is looked up as "Q-DASPath".
            string Mkey = "Q-DAS";

            // Get the FileManager.VersionString from the PcdQdas_ObjectLibrary methods.
            string Val = FileManager.VersionString;

            // Create the path of the file SystemSettings.json.
            string filePath = $"C:\\ProgramData\\Garrolor\\PC-DMIS\\{Val}\\SystemSettings.json";



            // Read the values.
            return reader.ReadFromJsonFile(filePath, Mkey + keyName, 0);
        }





    }
}
