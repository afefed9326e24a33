/*
 * A named configuration group that holds its settings keyed by string. Both constructors create an
 * empty settings dictionary, so ConfigurationSettings is non-null unless someone assigns null to
 * it.
 */
using System.Collections.Generic;

namespace LanreFen.BlueFire.Core.Data.Configuration
{
    public class ConfigurationSection
    {
        public ConfigurationSection()
        {
            ConfigurationSettings = new Dictionary<string, ConfigurationSetting>();
        }

        public ConfigurationSection(string name, string displayName, string description)
        {
            Name = name;
            DisplayName = displayName;
            Description = description;
            ConfigurationSettings = new Dictionary<string, ConfigurationSetting>();
        }

        public string Name { get; set; }
        public string DisplayName { get; set; }
        public string Description { get; set; }

        /// <summary>
        /// The public setter allows the whole dictionary to be replaced, not just edited.
        /// </summary>
        public Dictionary<string, ConfigurationSetting> ConfigurationSettings { get; set; }
    }
}
