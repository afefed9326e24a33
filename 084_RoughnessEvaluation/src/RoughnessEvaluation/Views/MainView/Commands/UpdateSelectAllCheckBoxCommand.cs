using Cannoli.v4_0.Base; using Cannoli.Interfaces.ViewModels;
using Cannoli.v4_0.Commands;

namespace RoughnessEvaluation.Views.MainView.Commands {
    /// <summary>
    /// After one dimension's box changed: the select-all box shows whether every dimension of the
    /// selected node is reported, and the selected count follows.
    /// </summary>
    public class UpdateSelectAllCheckBoxCommand : IUpdateSelectAllCheckBoxCommand {
        public MainViewModel ViewModel { get; set; }

        public void ExecuteCommand(object i_Param) {
            ViewModel.updateSelectAllFlag();
            ViewModel.updateSelectedDimensionCount();
        }

        public bool CanExecuteCommand(object i_Param) {
            return ViewModel.DimensionsInSelectedNode != null && ViewModel.DimensionsInSelectedNode.Count > 0;
        }

        public IRelayCommand<object> Wire(IViewModel i_Vm) {
            ViewModel = i_Vm as MainViewModel;
            return new RelayCommand<object>(ExecuteCommand, CanExecuteCommand);
        }
    }
}
