/*
 * A configuration section that also nests child sections by key. Both constructors start with an
 * empty Sections dictionary, and the setter is internal, so only this assembly can replace it.
 */
using System.Collections.Generic;

namespace LanreFen.BlueFire.Core.Data.Configuration
{
    public class ConfigurationSections : ConfigurationSection
    {
        public Dictionary<string, ConfigurationSection> Sections { get; internal set; }

        public ConfigurationSections()
        {
            Sections = new Dictionary<string, ConfigurationSection>();
        }

        public ConfigurationSections(string name, string displayName, string description) :
            base(name, displayName, description)
        {
            Sections = new Dictionary<string, ConfigurationSection>();
        }
    }
}
