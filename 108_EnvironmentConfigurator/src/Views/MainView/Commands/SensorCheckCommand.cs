/*
 * Runs when a sensor selection changes. The view model first recomputes controller names from the
 * selected sensors, then runs its dirty check, so the check sees the updated controllers.
 */
using Cannoli.v5_0.Commands;
using Cannoli.v5_0.Interfaces.Commands;
using Cannoli.v5_0.Interfaces.ViewModels;

namespace EnvironmentConfigurator.Views.MainView.Commands
{
    public class SensorCheckCommand : ISensorCheckCommand
    {
        public MainViewModel ViewModel { get; set; }

        public void ExecuteCommand()
        {
            ViewModel.updateControllerNamesBasedOnSensorSelections();
            ViewModel.checkIfDirty();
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
