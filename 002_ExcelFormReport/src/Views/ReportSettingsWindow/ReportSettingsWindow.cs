using System.Windows;
using System.Windows.Forms;
using ExcelFormReport.Behaviors;
using ExcelFormReport.Models;
using Cannoli.v4_0.Base; using Cannoli.Interfaces.ViewModels;
using Cannoli.v4_0.Commands;

namespace ExcelFormReport.Views.ReportSettingsWindow
{
    /// <summary>
    /// Interaction logic for ReportSettingsWindow.xaml
    /// </summary>
    public partial class ReportSettingsWindow : Window
    {
        /// <summary>
        /// Creates a new object of type <see cref="ReportSettingsWindow"/>
        /// </summary>
        public ReportSettingsWindow()
        {
            InitializeComponent();
        }

        public ReportSettingsWindow(ReportSettingsWindowViewModel viewModel)
        {
            // The DataContext is set before InitializeComponent, so the bindings resolve against
            // this view model as soon as they are created.
            this.DataContext = viewModel;
            InitializeComponent();
        }


        // OK button is clicked
        private void OKButton_Click(object sender, RoutedEventArgs e)
        {
            // Setting DialogResult lets ShowDialog return true; closing without OK does not set it
            // to true.
            this.DialogResult = true;
            this.Close();
        }
    }
}
