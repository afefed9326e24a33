/*
 * Groups setting entries under an expander named by key that starts expanded, and keeps the id of
 * the parent setting.
 */
using UserControls.BaseIf;
using UserControls.ExpanderViewIf;
using UserControls.ItemViewIf;

namespace UserControls.SettingViewIf
{
    public class SettingSection : ViewModelBase, ISettingSection
   {
      public string ParentId { get; }

      public ExpanderItem Expander { get; private set; }

      public SettingSection(string parentId, string key)
      {
         this.ParentId = parentId;
         this.Expander = new ExpanderItem(key, true);
      }
   }
}
