using Cannoli.v5_0.Commands;
using Cannoli.v5_0.Interfaces.Commands;
using Cannoli.v5_0.Interfaces.ViewModels;

namespace EnvironmentConfigurator.Views.MainView.Commands
{
    /// <summary>
    /// Returns the main view to home without saving and is always enabled. Wire must run first to
    /// store the MainViewModel, and a view model of another type leaves ViewModel null.
    /// </summary>
    public class CancelCommand : ICancelCommand
    {
        public MainViewModel ViewModel { get; set; }

        public void ExecuteCommand()
        {
            ViewModel.GoHome();
        }

        public bool CanExecuteCommand()
        {
            return true;
        }

        public IRelayCommand Wire(IViewModel i_Vm)
        {
            ViewModel = i_Vm as MainViewModel;
            return new RelayCommand(ExecuteCommand, CanExecuteCommand);
        }
    }
}
