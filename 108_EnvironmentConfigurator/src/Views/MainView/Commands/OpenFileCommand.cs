/*
 * Opens an environment by bare file name. A non-empty parameter is used directly; otherwise a
 * WinForms dialog asks the user for a .json file. The view model loads that name, and its dirty
 * flag is then cleared.
 */
using Cannoli.v5_0.Commands;
using Cannoli.v5_0.Interfaces.Commands;
using Cannoli.v5_0.Interfaces.ViewModels;
using EnvironmentConfigurator.Models;
using EnvironmentConfigurator.Services;
using System.IO;
using System.Windows.Forms;

namespace EnvironmentConfigurator.Views.MainView.Commands
{
    public class OpenFileCommand : IOpenFileCommand
    {
        public MainViewModel ViewModel { get; set; }

        public void ExecuteCommand(string i_Param)
        {
            // Stays empty when the dialog is cancelled, which skips OpenFile below.
            string fileName = "";
            if (string.IsNullOrEmpty(i_Param))
            {
                OpenFileDialog ofd = new OpenFileDialog();
                ofd.Title = LanguageManager.Instance["OpenFile"];
                ofd.Filter = LanguageManager.Instance["EnvironmentFile"] + "(*.json)|*.json";
                // With CheckFileExists set, the dialog will not accept the name of a file that
                // does not exist.
                ofd.CheckFileExists = true;
                if (ofd.ShowDialog() == System.Windows.Forms.DialogResult.OK)
                {
                    // Only the bare name is kept and the folder chosen in the dialog is dropped:
                    // OpenFile reads <name>.json from its own directory.
                    fileName = Path.GetFileNameWithoutExtension(ofd.FileName);
                }
            }
            else
            {
                fileName = i_Param;
            }
            
            if (!string.IsNullOrEmpty(fileName))
            {
                ViewModel.OpenFile(fileName);
            }
            // Called whether or not a file was opened, including after a cancelled dialog.
            ViewModel.clearDirtyFlag();
        }

        public bool CanExecuteCommand(string i_Param)
        {
            return true;
        }

        IRelayCommand<string> IRelayCanExecuteParamCommand<string>.Wire(IViewModel i_Vm)
        {
            ViewModel = i_Vm as MainViewModel;
            return new RelayCommand<string>(ExecuteCommand, CanExecuteCommand);
        }
    }

}
