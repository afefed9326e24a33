/*
 * Extends the plugin contract with a settable observable list of plugins, so one plugin holds
 * others and listeners see membership changes.
 */
using System.Collections.ObjectModel;
using UserService;


namespace PluginContract
{
    public interface IPluginContractComposition : IPluginContract, IUserServiceObservers, IUserServiceProviders
    {
        /// <summary>
        /// the composed plugins
        /// </summary>
        ObservableCollection<IPluginContract> Plugins { get; set; }

    }
}
