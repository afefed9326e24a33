/*
 * Lets the user pick one data file in a file dialog and hands its path to the main view model,
 * which loads the scan points. Wire must run first: it stores the view model that ExecuteCommand
 * uses and wraps both methods in a relay command.
 */
using Cannoli.v4_0.Base; using Cannoli.Interfaces.ViewModels;
using Cannoli.v4_0.Commands;
using System.Windows.Forms;

namespace ConstructedRoughnessScan.Views.MainView.Commands
{
    public class OpenDataFileCommand : IOpenDataFileCommand, IRelayCanExecuteParamCommand<object>
    {
        public MainViewModel ViewModel { get; set; }

        public void ExecuteCommand(object i_Param)
        {
            OpenFileDialog dataFileDialog = new OpenFileDialog
            {
                Title = Properties.Resources.OpenDataFileTitle,
                Filter = Properties.Resources.DataFileFilter + "(*.dat;*.asc;*.smd;*.xyz)|*.dat;*.asc;*.smd;*.xyz",
                CheckFileExists = true,
                Multiselect = false
            };

            if (dataFileDialog.ShowDialog() == DialogResult.OK)
            {
                // Only an OK result reaches readFile, and CheckFileExists makes the dialog require
                // an existing file. Cancelling leaves the view model untouched.
                ViewModel.readFile(dataFileDialog.FileName);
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
