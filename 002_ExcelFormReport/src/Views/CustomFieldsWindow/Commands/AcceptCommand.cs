/*
 * Commits the custom field being edited in the custom-fields window, using the view model stored
 * by Wire.
 */
using System;
using ExcelFormReport.Models;
using ExcelFormReport.Views.MainView;
using Cannoli.v4_0.Base; using Cannoli.Interfaces.ViewModels;
using Cannoli.v4_0.Commands;

namespace ExcelFormReport.Views.CustomFieldsWindow.Commands
{
    public class AcceptCommand : IAcceptCommand
    {
        public CustomFieldsWindowModel ViewModel { get; set; }

        public void ExecuteCommand(object i_obj)
        {
            // CanExecuteCommand always allows the command, so this guard is what ignores a missing
            // current field or an empty name.
            if (String.IsNullOrEmpty(ViewModel.CurrentCustomField?.Name))
            {
                return;
            }

            // In edit mode the edits are copied into the field selected in the owner window's
            // MainViewModel and the field list is refreshed; otherwise the field is added as new.
            if (ViewModel.IsEdit)
            {
                ((MainViewModel)ViewModel.CustomFieldsWindow.Owner.DataContext).SelectedCustomField()
                        .CopyFrom(ViewModel.CurrentCustomField);
                ViewModel.UpdateCustomFields();
                return;
            }

            ViewModel.AddCurrentCustomField();
        }

        public bool CanExecuteCommand(object i_obj) { return true; }

        public IRelayCommand<object> Wire(IViewModel i_Vm)
        {
            ViewModel = i_Vm as CustomFieldsWindowModel;
            return new RelayCommand<object>(ExecuteCommand, CanExecuteCommand);
        }
    }
}
