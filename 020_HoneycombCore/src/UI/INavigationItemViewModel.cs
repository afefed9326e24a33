/*
 * Navigation tab view model; Ui fills ID, the hide flags and View from each adapter's tab views.
 */
using Honeycomb.Sdk.v1_0.Adapter.View;

namespace Honeycomb.Core.UI
{
    public interface INavigationItemViewModel
    {
        string ID { get; set; }
        bool ShouldHideOtherNavigationItems { get; set; }
        string Name { get; set; }
        bool IsHidden { get; set; }
        ITabView View { get; set; }
    }
}
