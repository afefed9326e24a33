/*
 * Import settings event with one flag, AutoRename, which defaults to true and is otherwise copied
 * from an IImportSettings; JsonConstructor makes Json.NET use the parameterless constructor.
 */
using LanreFen.BlueFire.Core.Interfaces.Settings;
using Newtonsoft.Json;

namespace BlueFire.Communication.Messaging.Settings
{
    [System.Serializable]
    public class ImportSettingsChangedEvent : SettingsChangedEvent, IImportSettings
    {
        public bool AutoRename { get; set; } = true;

        [JsonConstructor]
        public ImportSettingsChangedEvent()
        {
            
        }

        public ImportSettingsChangedEvent(IImportSettings settings)
        {
            AutoRename = settings.AutoRename;
        }
    }
}
