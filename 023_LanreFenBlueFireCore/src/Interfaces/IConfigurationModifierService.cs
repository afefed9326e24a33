/*
 * Configuration service that can also write the configuration to a file path and report success.
 */
namespace LanreFen.BlueFire.Core.Interfaces
{
    public interface IConfigurationModifierService : IConfigurationService
    {
        bool SaveConfiguration(string configurationFilePath);
    }
}
