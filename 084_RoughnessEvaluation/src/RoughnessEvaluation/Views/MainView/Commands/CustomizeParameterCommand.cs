using Cannoli.v4_0.Base; using Cannoli.Interfaces.ViewModels;
using Cannoli.v4_0.Commands;
using RoughnessEvaluation.Views.CustomizedParameterView;
using RougnnessEvaluation.Models;
using RougnnessEvaluation.Models.Enums;

namespace RoughnessEvaluation.Views.MainView.Commands {
    /// <summary>
    /// Edits the additional parameters of a dimension that has them (Xmr: cutting depth, its unit and
    /// the reference material ratio; Xδc: two material ratios) in the customized parameter window,
    /// then evaluates again. The parameter is the dimension (or its name).
    /// </summary>
    public class CustomizeParameterCommand : ICustomizeParameterCommand {
        public MainViewModel ViewModel { get; set; }

        public void ExecuteCommand(object i_Param) {
            var name = dimensionName(i_Param);
            var manager = ViewModel.DimsHaveAdditionalParams;
            var xdcIndex = manager.getXdcNames().IndexOf(name);
            var xmrIndex = manager.getXmrNames().IndexOf(name);
            if (xdcIndex < 0 && xmrIndex < 0) {
                return;
            }

            var viewModel = new CustomizedParameterViewModel(xdcIndex >= 0 ? ViewType.XdcView : ViewType.OtherView,
                manager, name, ViewModel.IsInch);
            var window = new CustomizedParameterView.CustomizedParameterView(viewModel) { Owner = ViewModel.MainWindow };
            if (window.ShowDialog() != true) {
                return;
            }

            if (xdcIndex >= 0) {
                manager.Xdcs[xdcIndex].MaterialRatio1 = viewModel.Parameter1Value;
                manager.Xdcs[xdcIndex].MaterialRatio2 = viewModel.Parameter2Value;
            } else {
                manager.Xmrs[xmrIndex].CuttingDepth = viewModel.Parameter1Value;
                manager.Xmrs[xmrIndex].CuttingDepthUnit = (RmrCuttingDepthUnitEnum)viewModel.Param1UnitIndex;
                manager.Xmrs[xmrIndex].ReferenceMR = viewModel.Parameter2Value;
            }

            ViewModel.EvaluateCommand.Execute(null);
        }

        public bool CanExecuteCommand(object i_Param) {
            return ViewModel.DimsHaveAdditionalParams != null &&
                   ViewModel.DimsHaveAdditionalParams.getDimNamesHaveAdditionalParams().Contains(dimensionName(i_Param));
        }

        private static string dimensionName(object i_Param) {
            return (i_Param as DimensionDefinition)?.Name ?? i_Param as string;
        }

        public IRelayCommand<object> Wire(IViewModel i_Vm) {
            ViewModel = i_Vm as MainViewModel;
            return new RelayCommand<object>(ExecuteCommand, CanExecuteCommand);
        }
    }
}
