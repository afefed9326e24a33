/*
 * Relay command that applies the view model's current IsTargetLocked value to the live image view
 * through toggleLockTarget. That method pushes or pops the lock overlay according to the flag but
 * does not change the flag itself. Wire must run first to store the view model, and the command is
 * always enabled.
 */
using Cannoli.v4_0.Base;
using Cannoli.Interfaces.ViewModels;
using Cannoli.v4_0.Commands;
using CytaVik.Toolkit.Execution;
using SurfaceScan.Services;

namespace SurfaceScan.Views.MainView.Commands
{
    public class LockTargetCommand : ILockTargetCommand
    {
        public LockTargetCommand()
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
            ViewModel.toggleLockTarget();
        }
        #endregion
    }
}
