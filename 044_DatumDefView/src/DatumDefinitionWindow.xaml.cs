/*
 * Shows the datum-definition view model and tracks its life on the shared service. Loaded sets the
 * service's IsLoaded flag. Unloaded breaks every parent and child link in the feature tree,
 * empties the list, sets the list to null and clears the flag.
 */
using DimensionSharedViews.Models;
using System.Linq;

using PcDmisShared.Behaviors;
using System.Windows;


namespace DatumDefView
{
    /// <summary>
    /// Interaction logic for DatumDefinitionWindow.xaml
    /// </summary>
    public partial class DatumDefinitionWindow : Window
    {
        public DatumDefinitionViewModel DatumDefinitionViewModel { get; }
        public DatumDefinitionWindow(MainWindowModel inMainWindow)
        {
            this.DatumDefinitionViewModel = inMainWindow.DatumDefinitionViewModel;
            InitializeComponent();
            this.Unloaded += this.DatumDefinitionWindow_Unloaded;
            this.Loaded += (object sender, RoutedEventArgs args) =>
            {
                // IsLoaded is true only between Loaded and Unloaded.
                DatumDefViewService.Instance.IsLoaded = true;
            };
        }

        private void DatumDefinitionWindow_Unloaded(object sender, RoutedEventArgs e)
        {

            foreach (var item in this.DatumDefinitionViewModel.ListItems.OfType<FeatureViewItem>())
            {
                ClearItem(item);
            }
            this.DatumDefinitionViewModel.ListItems.Clear();
            // After this, the model has no list. GetMainWindow builds a fresh model and list for
            // each window.
            this.DatumDefinitionViewModel.ListItems = null;
            DatumDefViewService.Instance.IsLoaded = false;
        }

        /// <summary>
        /// Works depth first, so grandchildren are detached before their parent's Children
        /// collection is cleared and set to null.
        /// </summary>
        private void ClearItem(FeatureViewItem item)
        {
            if (item.Children != null)
            {
                foreach (var childItem in item.Children.OfType<FeatureViewItem>())
                {
                    ClearItem(childItem);
                }
            }
            item.Parent = null;
            item.Children?.Clear();
            item.Children = null;
        }
    }
}
