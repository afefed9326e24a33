/*
 * Lets the user pick the export folder in a Windows Forms folder dialog and stores the choice on
 * MainViewModel. Wire sets the view model and wraps the two methods in a RelayCommand, so it must
 * run before the command executes.
 */
using Cannoli.v4_0.Base; using Cannoli.Interfaces.ViewModels;
using Cannoli.v4_0.Commands;
using RougnnessEvaluation.Library;
using RoughnessEvaluation.Views.MainView;
using System.IO;
using System.Windows.Forms;

namespace RougnnessEvaluation.Views.MainView.Commands
{
    public class BrowseExportFolderCommand : IBrowseExportFolderCommand, IRelayCanExecuteParamCommand<object>
    {
        public MainViewModel ViewModel { get; set; }
        public BrowseExportFolderCommand() : base() { }
        public void ExecuteCommand(object i_Param)
        {
            FolderBrowserDialog FolderBrowserDialog = new FolderBrowserDialog()
            {
                Description = Properties.Resources.SelectExportDirectory,
            };
            // The dialog opens at the current folder only when that folder exists; otherwise the
            // dialog starts at its own default.
            if (Directory.Exists(ViewModel.ExportFolder))
            {
                FolderBrowserDialog.SelectedPath = ViewModel.ExportFolder;
            }

            // Cancelling leaves ExportFolder unchanged.
            if (FolderBrowserDialog.ShowDialog() == System.Windows.Forms.DialogResult.OK)
            {
                ViewModel.ExportFolder = FolderBrowserDialog.SelectedPath;
            }

        }
        /// <summary>
        /// The command is always available.
        /// </summary>
        public bool CanExecuteCommand(object i_Param)
        {
            return true;
        }

        /// <summary>
        /// An object that is not a MainViewModel leaves ViewModel null.
        /// </summary>
        public IRelayCommand<object> Wire(IViewModel i_Vm)
        {
            ViewModel = i_Vm as MainViewModel;
            return new RelayCommand<object>(ExecuteCommand, CanExecuteCommand);
        }
    }
}
