using Cannoli.v4_0.Base; using Cannoli.Interfaces.ViewModels;
using Cannoli.v4_0.Commands;

namespace RoughnessEvaluation.Views.MainView.Commands {
    /// <summary>
    /// Fixes or frees the height scale of the profile chart: a fixed scale takes no vertical
    /// navigation.
    /// </summary>
    public class FixZScaleCommand : IFixZScaleCommand {
        public MainViewModel ViewModel { get; set; }

        public void ExecuteCommand(object i_Param) {
            ViewModel.IsZScaleFixed = !ViewModel.IsZScaleFixed;
            ViewModel.IsVerticalNavigationEnabled = !ViewModel.IsZScaleFixed;
        }

        public bool CanExecuteCommand(object i_Param) {
            return true;
        }

        public IRelayCommand<object> Wire(IViewModel i_Vm) {
            ViewModel = i_Vm as MainViewModel;
            return new RelayCommand<object>(ExecuteCommand, CanExecuteCommand);
        }
    }
}
