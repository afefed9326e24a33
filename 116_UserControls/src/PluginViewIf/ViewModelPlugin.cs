using UserControls.BaseIf;
using UserControls.TabView;

namespace UserControls.PluginViewIf
{
    /// <summary>
    /// Implements the plugin-ViewModel.
    /// </summary>
    internal class ViewModelPlugin : ViewModelBase, IViewModelPlugin
   {
      /// <summary>
      /// Holds the tab view model that the plugin view binds to.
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
