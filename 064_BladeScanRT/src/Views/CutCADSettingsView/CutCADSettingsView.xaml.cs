/*
 * Dialog window for the cut-CAD settings, bound to the view model that is passed in. Only the OK
 * button sets DialogResult to true, so ShowDialog reports true only when the user confirms.
 */
using System.Windows;
using CytaVik.Toolkit.Command.Optional;

namespace BladeScanRT.Views.CutCADSettingsView
{
    /// <summary>
    /// Interaction logic for CutCADSettingsView.xaml
    /// </summary>
    public partial class CutCADSettingsView : Window
    {
        public CutCADSettingsView()
        {
            InitializeComponent();
        }

        public CutCADSettingsView(CutCADSettingsViewModel viewModel)
        {
            DataContext = viewModel;
            InitializeComponent();
        }

        /// <summary>
        /// Setting DialogResult on a window shown with ShowDialog also closes it; Close follows
        /// regardless.
        /// </summary>
        private void ButtonOk_OnClick(object sender, RoutedEventArgs e)
        {
            DialogResult = true;
            Close();
        }
    }
}
