/*
 * Removes the value option passed as the command parameter from the current custom field's list
 * while keeping a default option in place.
 */
using System.Linq;
using ExcelFormReport.Models;
using Cannoli.v4_0.Base; using Cannoli.Interfaces.ViewModels;
using Cannoli.v4_0.Commands;

namespace ExcelFormReport.Views.CustomFieldsWindow.Commands
{
    public class DeleteValueOptionCommand : IDeleteValueOptionCommand
    {
        public CustomFieldsWindowModel ViewModel { get; set; }

        public void ExecuteCommand(object i_obj)
        {
            if (!(i_obj is CustomFieldItem item))
                return;

            ViewModel.CurrentCustomField.ValueList.Remove(item);

            // Check default value
            if (item.IsDefault)
            {
                // If the removed option was the default, the first remaining one takes over, e.g.
                // deleting default B from A,B,C makes A the default; an emptied list has no
                // default.
                var firstItem = ViewModel.CurrentCustomField.ValueList.FirstOrDefault();
                if (firstItem != null)
                {
                    firstItem.IsDefault = true;
                }
            }
        }

        public bool CanExecuteCommand(object i_obj) { return true; }

        public IRelayCommand<object> Wire(IViewModel i_Vm)
        {
            ViewModel = i_Vm as CustomFieldsWindowModel;
            return new RelayCommand<object>(ExecuteCommand, CanExecuteCommand);
        }
    }
}
