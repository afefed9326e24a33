/*
 * Saves the offline execution time results as a PDF. Clicking download asks for a file name, makes
 * a new PdfPrinter aimed at that file and deletes any existing file of that name. It then gives
 * the printer a separate print view bound to this window's view model. Any exception on the way is
 * shown in a message box and goes no further.
 */
using System;
using System.Windows;
using System.Windows.Forms;
using PcDmisShared.Properties;
using PcDmisViews.Services;
using PcDmisViewModels.OfflineExecutionTimeResult;

namespace PcDmisViews.Views
{
    public partial class OfflineExecutionTimeResultView : Window
    {
        private PdfPrinter printer;

        public OfflineExecutionTimeResultView()
        {
            this.InitializeComponent();
        }

        public OfflineExecutionTimeResultView(OfflineExecutionTimeResultViewModel viewModel)
        {
            this.DataContext = viewModel;
            this.InitializeComponent();
        }

        private void DownloadButton_Click(object sender, RoutedEventArgs e)
        {
            try
            {
                string pdfFullFileName = "";
                SaveFileDialog dialog = new SaveFileDialog
                {
                    FileName = PcDmisShared.Properties.Resources.OfflineExecutionTimeResults + ".pdf",
                    Filter = PcDmisShared.Properties.Resources.PdfFileType + " (*.pdf)|*.pdf",
                    FilterIndex = 2,
                    RestoreDirectory = true,
                    AddExtension = true,
                };
                if (dialog.ShowDialog() == System.Windows.Forms.DialogResult.OK)
                {
                    pdfFullFileName = dialog.FileName;
                }
                // A cancelled dialog leaves the name empty, so the method returns before any
                // printer is made or any file is deleted.
                if (string.IsNullOrEmpty(pdfFullFileName)) return;
                this.printer = new PdfPrinter();
                this.printer.SetFileFullName(pdfFullFileName);
                if (System.IO.File.Exists(pdfFullFileName))
                    System.IO.File.Delete(pdfFullFileName);
                printResultsToPDF();
            }
            catch (System.Exception ex)
            {
                _ = System.Windows.MessageBox.Show(ex.Message, "PC-DMIS");
            }
        }

        private void printResultsToPDF()
        {
            // Returns without printing when DataContext is not a results view model, as after the
            // parameterless constructor.
            if (!(this.DataContext is OfflineExecutionTimeResultViewModel viewModel)) return;
            var printView = new OfflineExecutionTimeResultPrintView(viewModel);
            // The view, size and start point are all handed to the printer first, and Print comes
            // last.
            this.printer.SetView(printView);
            this.printer.SetViewSize(740, 1000);
            this.printer.SetViewStartPoint(20, 20);//need to set a small number to get a so-to-say padding effect
            this.printer.Print();
        }
    }
}
