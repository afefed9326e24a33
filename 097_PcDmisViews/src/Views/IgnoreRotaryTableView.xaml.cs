/*
 * Code-behind for a window that can be built bare or around an IgnoreRotaryTableViewModel. With a
 * view model, DataContext is set before InitializeComponent, so the bindings resolve against it
 * from the start.
 */
using PcDmisViewModels;
using System.Windows;
using System.Windows.Controls;

namespace PcDmisViews.Views
{
    /// <summary>
    /// Interaction logic for IgnoreRotaryTableView.xaml
    /// </summary>
    public partial class IgnoreRotaryTableView : Window
    {
        public IgnoreRotaryTableView()
        {
            this.InitializeComponent();
        }

        public IgnoreRotaryTableView(IgnoreRotaryTableViewModel viewModel)
        {
            this.DataContext = viewModel;
            this.InitializeComponent();
        }
    }
}
