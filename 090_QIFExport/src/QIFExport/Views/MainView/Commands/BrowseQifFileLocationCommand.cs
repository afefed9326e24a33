using System.IO;
using System.Windows.Forms;
using Cannoli.v4_0.Base; using Cannoli.Interfaces.ViewModels;
using Cannoli.v4_0.Commands;
using QIFExport.Properties;

namespace QIFExport.Views.MainView.Commands
{
    /// <summary>
    /// Lets the operator pick the folder the QIF results file is written to.
    /// </summary>
    public class BrowseQifFileLocationCommand : IBrowseQifFileLocationCommand
    {
        public MainViewModel ViewModel { get; set; }

        public void ExecuteCommand(object i_Param)
        {
            FolderBrowserDialog folderBrowserDialog = new FolderBrowserDialog()
            {
                Description = Resources.SelectOutputFolder,
            };
            // Preselect the current folder only when it still exists.
            if (Directory.Exists(ViewModel.QifResultFileLocation))
            {
                folderBrowserDialog.SelectedPath = ViewModel.QifResultFileLocation;
            }

            // A cancelled dialog leaves the output location unchanged.
            if (folderBrowserDialog.ShowDialog() == DialogResult.OK)
            {
                ViewModel.QifResultFileLocation = folderBrowserDialog.SelectedPath;
            }
        }

        public bool CanExecuteCommand(object i_Param)
        {
            return true;
        }

        public IRelayCommand<object> Wire(IViewModel i_Vm)
        {
            ViewModel = i_Vm as MainViewModel;
            return new RelayCommand<object>(ExecuteCommand, CanExecuteCommand);
        }
    }
}
