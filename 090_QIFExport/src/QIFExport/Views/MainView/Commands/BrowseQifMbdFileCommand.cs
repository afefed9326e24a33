using System.IO;
using Microsoft.Win32;
using Cannoli.v4_0.Base; using Cannoli.Interfaces.ViewModels;
using Cannoli.v4_0.Commands;
using QIFExport.Properties;

namespace QIFExport.Views.MainView.Commands
{
    /// <summary>
    /// Lets the operator pick the MBD (design) QIF file that the results refer to or are added to.
    /// </summary>
    public class BrowseQifMbdFileCommand : IBrowseQifMbdFileCommand
    {
        public MainViewModel ViewModel { get; set; }

        public void ExecuteCommand(object i_Param)
        {
            OpenFileDialog openFileDialog = new OpenFileDialog()
            {
                Title = Resources.QIFMBDFile,
                Filter = Resources.QIFFile + " (*.qif)|*.qif",
                CheckFileExists = true
            };
            // Opens on the current file's folder when it still exists.
            if (File.Exists(ViewModel.QifMbdFullFileName))
            {
                openFileDialog.InitialDirectory = Path.GetDirectoryName(ViewModel.QifMbdFullFileName);
                openFileDialog.FileName = Path.GetFileName(ViewModel.QifMbdFullFileName);
            }

            // A cancelled dialog leaves the MBD file unchanged.
            if (openFileDialog.ShowDialog() == true)
            {
                ViewModel.QifMbdFullFileName = openFileDialog.FileName;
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
