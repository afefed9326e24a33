/*
 * A tolerance command window bound to a view model passed in by the caller. It tells
 * DialogService.Instance once it has loaded, clears the main validation result and raises the
 * cancel event on closing, opens the dimension info editor as a modal child, and disposes the
 * feature tree view model when unloaded.
 */
using PcDmisShared.Behaviors;
using SizeCommandViewControl.Services;
using SizeCommandViewControl.ViewModels;
using System.ComponentModel;
using System.Runtime.Versioning;
using System.Windows;
using System.Windows.Controls;

namespace SizeCommandViewControl.Views
{
    /// <summary>
    /// Interaction logic for SizeCommandView.xaml
    /// </summary>
    public partial class ToleranceCommandView : Window
    {
        public ToleranceCommandViewModel WindowModel { get; }
        
        public ToleranceCommandView(ToleranceCommandViewModel inWindowModel)
        {
            WindowModel = inWindowModel;
            DataContext = inWindowModel;
            Unloaded += new RoutedEventHandler(ToleranceCommandView_Unloaded);
            InitializeComponent();
            Loaded += (sender, args) =>
            {
                DialogService.Instance.IsLoaded = true;
            };
        }

        /// <summary>
        /// Leaves e.Cancel untouched, so the close goes ahead after this cleanup.
        /// </summary>
        private void ToleranceCommandView_Closing(object sender, CancelEventArgs e)
        {
            DialogService.Instance.MainWindowModel.ValidationResult = null;
            if (DialogService.Instance.DialogCancelEvent != null)
            {
                DialogService.Instance.DialogCancelEvent();
            }
        }

        private void DimInfoEditBtn_OnClick(object i_Sender, RoutedEventArgs i_E)
        {
            // Listeners are notified before the editor window is created.
            if (DialogService.Instance.DimensionInfoEditEvent != null)
            {
                DialogService.Instance.DimensionInfoEditEvent();
            }

            var dimensionInfoEditWindow = new DimensionInfoEditWindow { Owner = this };
            // Blocks until the editor closes; setting Owner keeps the editor above this window and
            // minimizes it along with this window.
            dimensionInfoEditWindow.ShowDialog();
        }

        private void ToleranceCommandView_Unloaded(object sender, RoutedEventArgs e)
        {
            DialogService.Instance.GetFeatureTreeViewModel().Dispose();
        }
    }
}
