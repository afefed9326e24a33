using Cannoli.v4_0.Base; using Cannoli.Interfaces.ViewModels;
using Cannoli.v4_0.Commands;

namespace RoughnessEvaluation.Views.MainView.Commands {
    /// <summary>
    /// Fits the profile and material-ratio charts to their data again.
    /// </summary>
    public class AutoFitCommand : IAutoFitCommand {
        public MainViewModel ViewModel { get; set; }

        public void ExecuteCommand(object i_Param) {
            ViewModel.MainWindow.ProfilesPlotter.IsAutoFitEnabled = true;
            ViewModel.MainWindow.RmrPlotter.IsAutoFitEnabled = true;
        }

        public bool CanExecuteCommand(object i_Param) {
            return ViewModel.MainWindow != null;
        }

        public IRelayCommand<object> Wire(IViewModel i_Vm) {
            ViewModel = i_Vm as MainViewModel;
            return new RelayCommand<object>(ExecuteCommand, CanExecuteCommand);
        }
    }
}
