/*
 * Service around a configuration: it loads one from a file path, exposes it as Configuration, and
 * saves or deletes single sections. Here IConfiguration resolves to the interface in this
 * namespace, not the motion configuration type.
 */
using LanreFen.BlueFire.Core.Data.Configuration;

namespace LanreFen.BlueFire.Core.Interfaces
{
    public interface IConfigurationService
    {
        IConfiguration Configuration { get; }
        void LoadConfiguration(string configurationFilePath);
        void SaveConfiguration(string sectionsName, ConfigurationSection section, bool isNewSection);
        void DeleteConfiguration(string sectionsName, string removedSectionName);
    }
}
