/*
 * Contract for view models that take a ConfigurationModel and expose its current mode.
 */
namespace Galvonia.Launcher.Models
{
    public interface IConfigurationViewModel
    {
        ConfigurationModel SetConfiguration(ConfigurationModel i_Model);
        ConfigurationModel.Mode CurrentMode { get; set; }
    }
}
