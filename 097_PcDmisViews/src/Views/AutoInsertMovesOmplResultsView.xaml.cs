/*
 * Code-behind for a WPF window bound to an AutoInsertMovesOmplResultsViewModel, which is set as
 * DataContext before InitializeComponent so that bindings built from the XAML already see it.
 */
using System.Windows;
using PcDmisViewModels;


namespace PcDmisViews.Views
{
    /// <summary>
    /// Interaction logic for AutoInsertMovesOmplResultsView.xaml
    /// </summary>
    public partial class AutoInsertMovesOmplResultsView : Window
    {
        public AutoInsertMovesOmplResultsView()
        {
            this.InitializeComponent();
        }

        public AutoInsertMovesOmplResultsView(AutoInsertMovesOmplResultsViewModel viewModel)
        {
            this.DataContext = viewModel;
            this.InitializeComponent();
        }
    }
}
