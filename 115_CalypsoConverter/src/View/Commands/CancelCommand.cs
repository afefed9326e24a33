/*
 * Command behind the cancel button. Wire keeps the view model and returns a RelayCommand that is
 * always enabled and calls Cancel on it.
 */
using CalypsoConverter.View.Commands;
using Cannoli.v4_0.Base; using Cannoli.Interfaces.ViewModels;
using Cannoli.v4_0.Commands;

namespace CalypsoConverter.View.Commands
{
    public class CancelCommand : ICancelCommand, IRelayCanExecuteParamCommand<object>
    {
        public StatusMessagesViewModel ViewModel { get; set; }

        public bool CanExecuteCommand(object param) => true;

        public void ExecuteCommand(object param)
        {
            ViewModel.Cancel();
        }

        public IRelayCommand<object> Wire(IViewModel viewModel)
        {
            ViewModel = viewModel as  StatusMessagesViewModel;
            return new RelayCommand<object>(ExecuteCommand, CanExecuteCommand);
        }
    }
}
