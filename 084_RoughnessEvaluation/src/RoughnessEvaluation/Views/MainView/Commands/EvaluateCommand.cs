using Cannoli.v4_0.Base; using Cannoli.Interfaces.ViewModels;
using Cannoli.v4_0.Commands;

namespace RoughnessEvaluation.Views.MainView.Commands {
    /// <summary>
    /// Evaluates the referenced scan with the dialog's parameters: the dimensions' actual values, the
    /// reported list and the charts follow; without a valid profile the charts are emptied.
    /// </summary>
    public class EvaluateCommand : IEvaluateCommand {
        public MainViewModel ViewModel { get; set; }

        public void ExecuteCommand(object i_Param) {
            ViewModel.updateFromScan();
            ViewModel.clearPreviousResults();
            ViewModel.clearProfilesChartData();
            if (ViewModel.evaluateProfileResults()) {
                ViewModel.updateProfilesWithActualValues();
                ViewModel.updateResultsToReportedCollection();
                ViewModel.updateProfilesChartData();
            }
            ViewModel.updateProfilesChart();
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
