/*
 * Window that displays a ReadPointViewModel through data binding. Without an argument it has no
 * DataContext.
 */
using System.Windows;

namespace PcDmisViews.Views
{
    /// <summary>
    /// Interaction logic for ReadPoint.xaml
    /// </summary>
    public partial class ReadPointView : Window
    {
        public ReadPointView()
        {
            InitializeComponent();
        }
        public ReadPointView(PcDmisViewModels.ReadPointViewModel viewModel)
        {
            DataContext = viewModel;
            InitializeComponent();
        }
    }
}
