/*
 * Makes the option passed as the parameter the only default of the current custom field and
 * records its position as SelectedIndex.
 */
using ExcelFormReport.Models;
using Cannoli.v4_0.Base; using Cannoli.Interfaces.ViewModels;
using Cannoli.v4_0.Commands;

namespace ExcelFormReport.Views.CustomFieldsWindow.Commands
{
    public class SetValueOptionAsDefaultCommand : ISetValueOptionAsDefaultCommand
    {
        public CustomFieldsWindowModel ViewModel { get; set; }

        public void ExecuteCommand(object i_obj)
        {
            if (!(i_obj is CustomFieldItem selectedItem))
                return;

            var index = 0;
            // One pass clears every flag and notes the index of the chosen item; for A,B,C with B
            // chosen, SelectedIndex becomes 1.
            foreach (var item in ViewModel.CurrentCustomField.ValueList)
            {
                if (item == selectedItem)
                {
                    ViewModel.CurrentCustomField.SelectedIndex = index;
                }

                index++;
                item.IsDefault = false;
            }

            // Set after the loop so the clearing pass cannot undo it; an item not in the list
            // still gets the flag but leaves SelectedIndex unchanged.
            selectedItem.IsDefault = true;
        }

        public bool CanExecuteCommand(object i_obj) { return true; }

        public IRelayCommand<object> Wire(IViewModel i_Vm)
        {
            ViewModel = i_Vm as CustomFieldsWindowModel;
            return new RelayCommand<object>(ExecuteCommand, CanExecuteCommand);
        }
    }
}
