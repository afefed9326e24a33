using Cannoli.v4_0.Base; using Cannoli.Interfaces.ViewModels;
using Cannoli.v4_0.Commands;

namespace RoughnessEvaluation.Views.MainView.Commands {
    /// <summary>
    /// The select-all box of the dimension list: every shown dimension of the selected node follows
    /// its state.
    /// </summary>
    public class ChangeSelectionCommand : IChangeSelectionCommand {
        public MainViewModel ViewModel { get; set; }

        public void ExecuteCommand(object i_Param) {
            foreach (var dimension in ViewModel.DimensionsInSelectedNode) {
                if (dimension.IsVisible) {
                    dimension.NeedsReport = ViewModel.IsAllReported;
                }
            }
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
