/*
 * Plugin entry: view-model data with an id that wraps one Item.
 */
using UserControls.BaseIf;
using UserControls.ItemViewIf;

namespace UserControls.PluginViewIf
{
    internal interface IPlugin : IViewModelData
    {
        Item Item { get; }
    }
}
