/*
 * Settings event describing CAD import locations, built either from defaults or by copying another
 * ICadImportSettings.
 */
using System.IO;
using LanreFen.BlueFire.Core.Framework;
using LanreFen.BlueFire.Core.Interfaces.Settings;

namespace BlueFire.Communication.Messaging.Settings
{
    [System.Serializable]
    public class CadImportSettingsChangedEvent : SettingsChangedEvent, ICadImportSettings
    {
        public CadImportSettingsChangedEvent() 
        {
            // The static switch applies to every instance made with this constructor; when it is
            // false, the three paths stay null.
            if (GetOrCreateFolders)
            {
                InitFolders();
            }
        }

        /// <summary>
        /// Copies the three paths as given and does not consult GetOrCreateFolders.
        /// </summary>
        public CadImportSettingsChangedEvent(ICadImportSettings settings)
        {
            CadLibraryFolderPath = settings.CadLibraryFolderPath;
            SystemCadLibraryFolderPath = settings.SystemCadLibraryFolderPath;
            CadImportDbFile = settings.CadImportDbFile;
        }

        public string CadLibraryFolderPath { get; set; }
        public string SystemCadLibraryFolderPath { get; set; }
        public string CadImportDbFile { get; set; }

        public static bool GetOrCreateFolders { get; set; } = true;

        private void InitFolders()
        {
            CadLibraryFolderPath = BlueFireConstants.GetAppDataDirectory("CadLibrary");
            SystemCadLibraryFolderPath = BlueFireConstants.GetInstallDirectory("SystemCadLib");
            // The database file sits inside the CAD library folder, so it follows whatever path
            // that folder resolves to.
            CadImportDbFile = Path.Combine(CadLibraryFolderPath, "cadDB.dat");
        }
    }
}
