/*
 * Configuration loaded from a path. GetValue reads one typed setting by section and setting name,
 * and sections can be looked up, saved (new or existing) or deleted. TryGetSection yields a
 * ConfigurationSections container, while SaveSection takes a single ConfigurationSection.
 */
using LanreFen.BlueFire.Core.Data.Configuration;

namespace LanreFen.BlueFire.Core.Interfaces
{
    public interface IConfiguration
    {
        void Load(string path);
        T GetValue<T>(string sectionName, string settingName);
        bool TryGetSection(string sectionsName, out ConfigurationSections section);
        void SaveSection(string sectionName, ConfigurationSection section, bool isNewSection);
        void DeleteSection(string sectionsName, string deletedSectionName);
    }
}
