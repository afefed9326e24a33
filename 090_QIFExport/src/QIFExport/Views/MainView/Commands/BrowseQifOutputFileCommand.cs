using System.IO;
using Microsoft.Win32;
using Cannoli.v4_0.Base; using Cannoli.Interfaces.ViewModels;
using Cannoli.v4_0.Commands;
using QIFExport.Properties;

namespace QIFExport.Views.MainView.Commands
{
    /// <summary>
    /// Lets the operator pick a results file; its folder becomes the output location (the file's name itself is
    /// built from the name segments when the command runs).
    /// </summary>
    public class BrowseQifOutputFileCommand : IBrowseQifOutputFileCommand
    {
        public MainViewModel ViewModel { get; set; }

        public void ExecuteCommand(object i_Param)
        {
            SaveFileDialog saveFileDialog = new SaveFileDialog()
            {
                Title = Resources.QIFResultFileName,
                Filter = Resources.QIFFile + " (*.qif)|*.qif",
                FileName = ViewModel.ExampleName,
                OverwritePrompt = false
            };
            if (Directory.Exists(ViewModel.QifResultFileLocation))
            {
                saveFileDialog.InitialDirectory = ViewModel.QifResultFileLocation;
            }

            // A cancelled dialog leaves the output unchanged.
            if (saveFileDialog.ShowDialog() == true)
            {
                ViewModel.QifResultFullFileName = saveFileDialog.FileName;
                ViewModel.QifResultFileLocation = Path.GetDirectoryName(saveFileDialog.FileName);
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
