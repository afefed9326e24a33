/*
 * Home-tab element that identifies itself as the start page and carries a localized label, which
 * the tab list looks up by identity.
 */
using Honeycomb.Sdk.v1_2.Adapter.Home;
using Honeycomb.Sdk.v1_2.Adapter.Home.Start;

namespace CyteTix.Views.StartView.Models
{
    public class StartElement : IHomeElementStartContentHost, IHomeElementLabel
    {
        public string Identity { get; } = "AdapterStartHome";

        public string HomeElementLabel { get; } = Properties.Resources.StartElement_HomeElementLabel_Home;
    }
}
