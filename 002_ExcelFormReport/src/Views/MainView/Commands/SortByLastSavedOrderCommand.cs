/*
 * Re-sorts the user defined characteristics into the last saved PCD id order held by the owner
 * command, and keeps the grid selection. The selected items are copied first, then the collection
 * is sorted. Each copied item is reselected by finding its id in the saved order and selecting the
 * grid row at that position. The first copied item is then scrolled into view.
 */
using ExcelFormReport.Models;
using ExcelFormReport.Views.MainView.Models;
using Cannoli.v4_0.Base; using Cannoli.Interfaces.ViewModels;
using Cannoli.v4_0.Commands;
namespace ExcelFormReport.Views.MainView.Commands
{
    public class SortByLastSavedOrderCommand : ISortByLastSavedOrderCommand
    {       
        public MainViewModel ViewModel { get; set; }

        public  SortByLastSavedOrderCommand()
        {
        }

        public void ExecuteCommand(object i_obj)
        {
            // The selection is captured before sorting so it can be restored by id afterwards.
            UserDefinedCharacteristicCollection temp = new UserDefinedCharacteristicCollection();
            foreach (UserDefinedCharacteristic item in ViewModel.MainWindow.DataGridCustomField.SelectedItems)
            {
                temp.Add(item);
            }
            ViewModel.UserDefinedCharacteristics.SortByPcdIds(ViewModel.OwnerCommand.SortedCharacteristicPcdIds);

            foreach (UserDefinedCharacteristic item in temp)
            {
                int findIndex = ViewModel.OwnerCommand.SortedCharacteristicPcdIds.FindIndex(((string pcdId) => pcdId == item.PCDID));
                // An item whose id is missing from the saved order is left unselected.
                if (findIndex < 0)
                {
                    continue;
                }
                // The row index is taken to be the item's position in the saved id list, which
                // matches the order SortByPcdIds was given.
                var row = ViewModel.MainWindow.DataGridCustomField.GetRow(findIndex);
                row.IsSelected = true;
                        
            }
            if (temp.Count > 0)
            {
                ViewModel.MainWindow.DataGridCustomField.ScrollIntoView(temp[0]);
            }
        }

        public bool CanExecuteCommand(object i_obj)
        {
            return true;
        }
        public IRelayCommand<object> Wire(IViewModel i_Vm)
        {
            ViewModel = i_Vm as MainViewModel;
            return new RelayCommand<object>(this.ExecuteCommand, this.CanExecuteCommand);
        }
    }
}
