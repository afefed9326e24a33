using Cannoli.UnityBootstrap;
using Honeycomb.Sdk.v1_2.Adapter.Home;

namespace CyteTix.Interfaces
{
    /// <summary>
    /// Keeps the registered navigation services and tracks the current one.
    /// </summary>
    // Mapped without a lifetime of its own: it resolves the one DetailsViewModel.
    [Unity(Type = UnityType.Interface, Lifetime = UnityLifetime.Transient)]
    public interface INavigationManager
    {
        void AddNavigationService(INavigationService i_NavigationService);

        INavigationService SelectNavigationService(INavigationService i_NavigationService);

	    INavigationService NavigationService { get; set; }
    }
}
