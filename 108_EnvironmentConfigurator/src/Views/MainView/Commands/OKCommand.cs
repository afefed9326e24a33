using Cannoli.v5_0.Commands;
using Cannoli.v5_0.Interfaces.Commands;
using Cannoli.v5_0.Interfaces.ViewModels;
using EnvironmentConfigurator.Services;
using EnvironmentConfigurator.Views.InputFileNameWindow;
using System.Windows.Forms;

namespace EnvironmentConfigurator.Views.MainView.Commands
{
    /// <summary>
    /// Saves the current environment, asking for a path first when none is set, then returns home;
    /// a cancelled path dialog saves nothing and stays.
    /// </summary>
    public class OKCommand : IOKCommand
    {
        public MainViewModel ViewModel { get; set; }

        public void ExecuteCommand()
        {
            if (string.IsNullOrEmpty(ViewModel.FileName))
            {
                SaveFileDialog fileDlg = new SaveFileDialog();
                fileDlg.Filter = LanguageManager.Instance["EnvironmentFile"] + "(*.json)|*.json";
                if (fileDlg.ShowDialog() == System.Windows.Forms.DialogResult.OK)
                {
                    // Only the bare name is kept, as the other commands keep it: SaveFile writes
                    // <name>.json into the environment folder, whichever folder the dialog showed.
                    ViewModel.FileName = System.IO.Path.GetFileNameWithoutExtension(fileDlg.FileName);
                    ViewModel.SaveFile();
                }
                else
                {
                    return;
                }
            }
            else
            {
                ViewModel.SaveFile();
            }
            // Goes home once saved; a cancelled save dialog stays on the unsaved edits.
            ViewModel.GoHome();
        }

        public bool CanExecuteCommand()
        {
            // Saving is only allowed once a display controller is chosen.
            return !string.IsNullOrEmpty(ViewModel.InterfaceInfo.DisplayController);
        }

        public IRelayCommand Wire(IViewModel i_Vm)
        {
            ViewModel = i_Vm as MainViewModel;
            return new RelayCommand(ExecuteCommand, CanExecuteCommand);
        }
    }
}
