using UserControls.BaseIf;
using UserControls.TabView;

namespace UserControls.SettingViewIf
{
    /// <summary>
    /// Implements the setting-ViewModel.
    /// </summary>
    internal class ViewModelSetting : ViewModelBase, IViewModelSetting
   {
      /// <summary>
      /// Holds the tab view model that the settings view binds to.
      /// </summary>
      private TabViewControlViewModel ViewModelTabViewControl_;

      /// <summary>
      /// Gets or sets the tab view control.
      /// </summary>
      /// <value>
      /// The view model tab view control.
      /// </value>
      public TabViewControlViewModel ViewModelTabViewControl
      {
         get
         {
            return this.ViewModelTabViewControl_;
         }

         set
         {
            // Replacing the tab view model notifies the view so it rebinds.
            this.ViewModelTabViewControl_ = value;
            this.NotifyChangedThis();
         }
      }
   }
}
