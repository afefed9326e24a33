/*
 * Code-behind for a dialog window that takes its view model from the DialogService singleton. It
 * hands the window's Close method to that view model through the CloseDialog delegate, so the view
 * model can shut the dialog.
 */
using System.Windows;
using SizeCommandViewControl.Services;
using SizeCommandViewControl.ViewModels;

namespace SizeCommandViewControl.Views
{
    /// <summary>
    /// Interaction logic for DimensionInfoEditWindow.xaml
    /// </summary>
    public partial class DimensionInfoEditWindow : Window
    {
        public DimensionInfoEditWindow()
        {
            var vm = DialogService.Instance.GetDimensionInfoEditViewModel();
            DataContext = vm;
            vm.CloseDialog = Close;
            InitializeComponent();
            Unloaded += DimensionInfoEditWindow_Unloaded;
        }

        private void DimensionInfoEditWindow_Unloaded(object sender, RoutedEventArgs e)
        {
            // Asks the service again for the view model and calls Unload on it once the window is
            // unloaded.
            DialogService.Instance.GetDimensionInfoEditViewModel().Unload();
        }
    }
}
