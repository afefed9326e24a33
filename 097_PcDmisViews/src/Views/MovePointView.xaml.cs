/*
 * Code-behind that, when given a MovePointViewModel, sets it as DataContext before
 * InitializeComponent so bindings resolve against it from the first layout.
 */
using System.Windows;
using PcDmisViewModels;

namespace PcDmisViews.Views
{
    /// <summary>
    /// Interaction logic for MovePointView.xaml
    /// </summary>
    public partial class MovePointView
    {
        public MovePointView()
        {
            InitializeComponent();
        }

        public MovePointView(MovePointViewModel viewModel)
        {
            DataContext = viewModel;
            InitializeComponent();
        }
    }
}
