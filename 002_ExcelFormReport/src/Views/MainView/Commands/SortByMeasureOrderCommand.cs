/*
 * Re-sorts the user defined characteristics into the owner command's default PCD id order, and
 * keeps the grid selection. The selected items are copied, the collection is sorted, and each
 * copied item is reselected through the grid row whose index matches its id's position in that
 * order. The first copied item is then scrolled into view.
 */
using ExcelFormReport.Models;
using ExcelFormReport.Views.MainView.Models;
using Cannoli.v4_0.Base; using Cannoli.Interfaces.ViewModels;
using Cannoli.v4_0.Commands;
namespace ExcelFormReport.Views.MainView.Commands
{
    public class SortByMeasureOrderCommand : ISortByMeasureOrderCommand
    {
        public MainViewModel ViewModel { get; set;}
        public  SortByMeasureOrderCommand()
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
            ViewModel.UserDefinedCharacteristics.SortByPcdIds(ViewModel.OwnerCommand.DefaultCharacteristicOrderedPcdIds);

            foreach (UserDefinedCharacteristic item in temp)
            {
                // Row position is taken as the item's index in the same default id order used for
                // the sort.
                int findIndex = ViewModel.OwnerCommand.DefaultCharacteristicOrderedPcdIds.FindIndex(((string pcdId) => pcdId == item.PCDID));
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
