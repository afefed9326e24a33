/*
 * Removes the dimensions selected in the reported grid from the view model's reported collection.
 * Wire stores the view model and wraps Execute and CanExecute in a relay command, so Wire must run
 * before either is called.
 */
using System.Linq;
using Cannoli.v4_0.Base; using Cannoli.Interfaces.ViewModels;
using Cannoli.v4_0.Commands;
using RougnnessEvaluation.Models;

namespace RoughnessEvaluation.Views.MainView.Commands {
    /// <summary>
    /// Removes the rows selected in the reported dimensions grid from the reported list.
    /// </summary>
    public class DeleteFromReportedCommand : IDeleteFromReportedCommand {
        public MainViewModel ViewModel { get; set; }

        public void ExecuteCommand(object i_Param) {
            // ToList copies the selection before the loop, so the loop never enumerates the live
            // selection while items leave the list it shows. OfType passes over any entry that is
            // not a DimensionDefinition.
            foreach (var dimension in ViewModel.SelectedReportedDimensions.OfType<DimensionDefinition>().ToList()) {
                ViewModel.NeedsReportedDimensions.Remove(dimension);
            }
        }

        public bool CanExecuteCommand(object i_Param) {
            return ViewModel.SelectedReportedDimensions != null && ViewModel.SelectedReportedDimensions.Count > 0;
        }

        public IRelayCommand<object> Wire(IViewModel i_Vm) {
            ViewModel = i_Vm as MainViewModel;
            return new RelayCommand<object>(ExecuteCommand, CanExecuteCommand);
        }
    }
}
