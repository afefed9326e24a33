/*
 * A WPF window whose layout comes from its markup; one constructor also binds it to a supplied
 * view model.
 */
using System.Windows;

using PcDmisViewModels;

namespace PcDmisViews.Views
{
    /// <summary>
    /// Interaction logic for OptimizeAskForTipView.xaml
    /// </summary>
    public partial class OptimizeAskForTipView : Window
    {
        public OptimizeAskForTipView()
        {
            InitializeComponent();
        }

        public OptimizeAskForTipView(OptimizeAskForTipViewModel viewModel) {
            // Set before InitializeComponent so the elements built from markup inherit the view
            // model as soon as they exist.
            this.DataContext = viewModel;
            InitializeComponent();
        }
    }
}
