/*
 * Relay command that calls the view model's readMachinePosition. When the execution manager can
 * read the machine position, that method replaces the ROI centre with the current position and
 * redraws the ROI. Wire must run first to store the view model, and the command is always enabled.
 */
using Cannoli.v4_0.Base;
using Cannoli.Interfaces.ViewModels;
using Cannoli.v4_0.Commands;

namespace SurfaceScan.Views.MainView.Commands
{
    public class ReadMachinePositionCommand : IReadMachinePositionCommand
    {
        public ReadMachinePositionCommand()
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
            ViewModel.readMachinePosition();
        }
        #endregion
    }
}
