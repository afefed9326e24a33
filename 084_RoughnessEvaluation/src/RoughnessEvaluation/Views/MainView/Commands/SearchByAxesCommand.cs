using System.Windows.Data;
using Cannoli.v4_0.Base; using Cannoli.Interfaces.ViewModels;
using Cannoli.v4_0.Commands;

namespace RoughnessEvaluation.Views.MainView.Commands {
    /// <summary>
    /// Shows only the dimensions of the selected tree node whose names match the search text
    /// (comma-separated parts), then refreshes the filtered list of the dialog.
    /// </summary>
    public class SearchByAxesCommand : ISearchByAxesCommand {
        public MainViewModel ViewModel { get; set; }

        public void ExecuteCommand(object i_Param) {
            if (ViewModel.DimensionsInSelectedNode == null) {
                return;
            }

            ViewModel.DimensionsInSelectedNode.FilterByAxes(ViewModel.FilterString ?? string.Empty);
            (ViewModel.MainWindow?.TryFindResource("DimensionsInSelectedNodeSource") as CollectionViewSource)?.View?.Refresh();
            ViewModel.updateSelectAllFlag();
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
