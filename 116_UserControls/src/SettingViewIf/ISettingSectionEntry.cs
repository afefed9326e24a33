/*
 * Settings entry shown as expander content, holding an Item and a root id.
 */
using UserControls.ExpanderViewIf;
using UserControls.ItemViewIf;

namespace UserControls.SettingViewIf
{
    internal interface ISettingSectionEntry : IExpanderItemContent
    {
        string RootId { get; }
        Item Item { get; }
    }
}
