/*
 * Code-behind for the tolerance dialog: it binds an optional view model, gives that model a
 * back-reference to the view, and closes with a true dialog result on OK.
 */
using System.Windows;

namespace BladeScanRT.Views.SetTolerancesView
{
    /// <summary>
    /// Interaction logic for SetTolerancesView.xaml
    /// </summary>
    public partial class SetTolerancesView
    {
        public SetTolerancesView()
        {
            InitializeComponent();
        }

        /// <summary>
        /// The view model is assigned before InitializeComponent so bindings resolve while the XAML
        /// loads.
        /// </summary>
        public SetTolerancesView(SetTolerancesViewModel viewModel)
        {
            DataContext = viewModel;
            viewModel.MyView = this;
            InitializeComponent();
        }

        private void ButtonOk_OnClick(object sender, RoutedEventArgs e)
        {
            DialogResult = true;
            Close();
        }
    }
}
