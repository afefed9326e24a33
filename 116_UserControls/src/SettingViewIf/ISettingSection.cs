/*
 * Settings section: an expander item together with its parent's id.
 */
using UserControls.ExpanderViewIf;

namespace UserControls.SettingViewIf
{
    internal interface ISettingSection
    {
        string ParentId { get; }
        ExpanderItem Expander { get; }
    }
}
