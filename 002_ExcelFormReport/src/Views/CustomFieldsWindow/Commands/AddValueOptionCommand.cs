/*
 * Appends an option with empty text to the value list of the custom field passed as the command
 * parameter.
 */
using ExcelFormReport.Models;
using Cannoli.v4_0.Base; using Cannoli.Interfaces.ViewModels;
using Cannoli.v4_0.Commands;

namespace ExcelFormReport.Views.CustomFieldsWindow.Commands
{
    public class AddValueOptionCommand : IAddValueOptionCommand
    {
        public CustomFieldsWindowModel ViewModel { get; set; }

        public void ExecuteCommand(object i_obj)
        {
            // Works on the field given as the parameter, not on ViewModel.CurrentCustomField; any
            // other kind of parameter makes the command do nothing.
            if (!(i_obj is CustomField currentCustomField))
                return;

            var item = new CustomFieldItem()
            {
                    Text = ""
            };

            currentCustomField.ValueList.Add(item);
        }

        public bool CanExecuteCommand(object i_obj) { return true; }

        public IRelayCommand<object> Wire(IViewModel i_Vm)
        {
            ViewModel = i_Vm as CustomFieldsWindowModel;
            return new RelayCommand<object>(ExecuteCommand, CanExecuteCommand);
        }
    }
}
