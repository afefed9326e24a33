/*
 * Subclass of the favorites details view model that adds only a parameterless constructor.
 */
namespace Adapter.Service.Favorites.Views.FavoritesDetailsScopeView.Design
{
    public class DesignFavoritesDetailsScopeViewModel : FavoritesDetailsScopeViewModel
    {
        public DesignFavoritesDetailsScopeViewModel()
        {
        }
    }
}
