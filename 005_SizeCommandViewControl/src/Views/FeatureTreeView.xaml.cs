/*
 * Code-behind for a tree view control whose view model comes from DialogService. The view model's
 * lifetime follows the control: Register is called on Loaded and Dispose on Unloaded.
 */
using System.Windows;
using System.Windows.Controls;
using SizeCommandViewControl.Services;
using SizeCommandViewControl.ViewModels;

namespace SizeCommandViewControl.Views
{
    /// <summary>
    /// Interaction logic for FeatureTreeView.xaml
    /// </summary>
    public partial class FeatureTreeView : UserControl
    {
        public FeatureTreeView()
        {
            DataContext = DialogService.Instance.GetFeatureTreeViewModel();
            InitializeComponent();
            Loaded += FeatureTreeView_Loaded;
            Unloaded += FeatureTreeView_Unloaded;

        }

        private void FeatureTreeView_Unloaded(object sender, RoutedEventArgs e) {
            // The pattern check skips the call when DataContext is no longer a
            // FeatureTreeViewModel.
            if (DataContext is FeatureTreeViewModel vm) {
                vm.Dispose();
            }
        }

        private void FeatureTreeView_Loaded(object sender, RoutedEventArgs e) {
            if (DataContext is FeatureTreeViewModel vm) {
                vm.Register();
            }
        }
    }
}
