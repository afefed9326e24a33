/*
 * Library settings event holding a single folder path.
 */
using LanreFen.BlueFire.Core.Framework;
using LanreFen.BlueFire.Core.Interfaces.Settings;

namespace BlueFire.Communication.Messaging.Settings
{
    [System.Serializable]
    public class LibrarySettingsChangedEvent : SettingsChangedEvent, ILibrarySettings 
    {
        /// <summary>
        /// The initializer calls GetAppDataDirectory for every new instance, including those built
        /// by the copying constructor, which then overwrites the path.
        /// </summary>
        public string LibraryFolderPath { get; set; } = BlueFireConstants.GetAppDataDirectory("Library");

        public LibrarySettingsChangedEvent()
        {
            
        }

        public LibrarySettingsChangedEvent(ILibrarySettings settings)
        {
            LibraryFolderPath = settings.LibraryFolderPath;
        }
    }
}
