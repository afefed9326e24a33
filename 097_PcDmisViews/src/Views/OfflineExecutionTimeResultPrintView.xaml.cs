/*
 * The printable results page: the constructor that takes a view model binds the page to the same
 * results view model the result window passes in, while the parameterless constructor leaves the
 * page unbound.
 */
using System.Windows;
using System.Windows.Controls;

namespace PcDmisViews.Views
{
    public partial class OfflineExecutionTimeResultPrintView
    {
        private PcDmisViews.Services.PdfPrinter printer;

        public OfflineExecutionTimeResultPrintView()
        {
            this.InitializeComponent();
        }

        public OfflineExecutionTimeResultPrintView(PcDmisViewModels.OfflineExecutionTimeResult.OfflineExecutionTimeResultViewModel viewModel)
        {
            this.DataContext = viewModel;
            InitializeComponent();
        }
    }
}
