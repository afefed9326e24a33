/*
 * Code-behind for a WPF window bound to an AutoInsertMovesOmplViewModel; only the constructor that
 * takes the view model also makes Escape close the window.
 */
using PcDmisViewModels;
using System.Windows;
using System.Windows.Input;

namespace PcDmisViews.Views
{
    /// <summary>
    /// Interaction logic for AutoInsertMovesOmplView.xaml
    /// </summary>
    public partial class AutoInsertMovesOmplView : Window
    {
        public AutoInsertMovesOmplView()
        {
            this.InitializeComponent();
        }

        public AutoInsertMovesOmplView(AutoInsertMovesOmplViewModel viewModel)
        {
            this.DataContext = viewModel;
            this.InitializeComponent();
            this.KeyDown += source_KeyDown;
        }

        private void source_KeyDown(object sender, KeyEventArgs e)
        {
            // Other keys pass through untouched, and Escape closes the window without setting
            // e.Handled.
            if (e.Key == Key.Escape)
            {
                Close();
            }
        }

    }
}
