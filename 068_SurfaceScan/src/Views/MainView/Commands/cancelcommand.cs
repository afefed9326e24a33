/*
 * Relay command that closes the dialog without accepting it by calling the main window's
 * cancelDialog, which clears test data, sets FormAccepted to false and hides the window. Wire must
 * run first to store the view model, and the command is always enabled.
 */
using Cannoli.v4_0.Base;
using Cannoli.Interfaces.ViewModels;
using Cannoli.v4_0.Commands;
using System.Windows;

namespace SurfaceScan.Views.MainView.Commands
{
    public class CancelCommand : ICancelCommand
    {
        public CancelCommand()
        {

        }
        public MainViewModel ViewModel { get; set; }

        #region General Functions
        public IRelayCommand<object> Wire(IViewModel viewModel)
        {
            this.ViewModel = viewModel as MainViewModel;
            return new RelayCommand<object>(ExecuteCommand, CanExecuteCommand);
        }
        #endregion
        #region IRelayCanExecuteParamCommand<object>
        public bool CanExecuteCommand(object param)
        {
            return true;
        }
        #endregion
        #region IRelayExecuteParamCommand<object>
        public void ExecuteCommand(object param)
        {
            ViewModel.MainWindow.cancelDialog();
        }
        #endregion
    }
}
