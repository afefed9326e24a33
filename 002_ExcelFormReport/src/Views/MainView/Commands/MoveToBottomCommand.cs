using ExcelFormReport.Models;
using ExcelFormReport.Views.MainView.Models;
using Cannoli.v4_0.Base; using Cannoli.Interfaces.ViewModels;
using Cannoli.v4_0.Commands;
using System;

namespace ExcelFormReport.Views.MainView.Commands
{
    /// <summary>
    /// Command to move the selected items in the custom fields grid to the bottom of the grid
    /// </summary>
    public class MoveToBottomCommand : IMoveToBottomCommand
    {
        #region Properties

        public MainViewModel ViewModel { get; set; }        

        #endregion

        /// <summary>
        /// Constructor
        /// </summary>
        public MoveToBottomCommand()
        {
        }

        /// <summary>
        /// executes the command
        /// </summary>
        /// <param name="i_obj"></param>
        public void ExecuteCommand(object i_obj)
        {
            if (ViewModel.MainWindow.DataGridCustomField.SelectedItems.Count == 0)
                return;

            // The selection is copied first because removing items from the collection changes
            // SelectedItems.
            UserDefinedCharacteristicCollection itemsToMove = new UserDefinedCharacteristicCollection();
            foreach (Object item in ViewModel.MainWindow.DataGridCustomField.SelectedItems)
            {
                itemsToMove.Add((UserDefinedCharacteristic)item);                
            }

            // remove them from the original location
            foreach (UserDefinedCharacteristic cf in itemsToMove)
            {
                ViewModel.UserDefinedCharacteristics.Remove(cf);
            }

            // Clears the selection state of the row that was selected before the items were
            // appended.
            ViewModel.MainWindow.DataGridCustomField.GetRow(ViewModel.MainWindow.DataGridCustomField.SelectedIndex).IsSelected = false;

            // add the items
            foreach (UserDefinedCharacteristic item in itemsToMove)
            {
                // Items are appended in selection order, and each new last row is selected as it
                // arrives.
                ViewModel.UserDefinedCharacteristics.Add(item);
                ViewModel.MainWindow.DataGridCustomField.GetRow(ViewModel.UserDefinedCharacteristics.Count - 1).IsSelected = true;
            }

            // Scroll to the last appended item, which is now the bottom row.
            ViewModel.MainWindow.DataGridCustomField.ScrollIntoView(itemsToMove[itemsToMove.Count - 1]);
        }
       
        /// <summary>
        /// determines if the command can be executed
        /// </summary>
        /// <param name="i_obj"></param>
        /// <returns></returns>
        public bool CanExecuteCommand(object i_obj)
        {            
            return true;
        }
        
        /// <summary>
        /// wires the command up to the ViewModel
        /// </summary>
        /// <param name="i_Vm"></param>
        /// <returns></returns>
        public IRelayCommand<object> Wire(IViewModel i_Vm)
        {
            ViewModel = i_Vm as MainViewModel;
            return new RelayCommand<object>(ExecuteCommand, CanExecuteCommand);
        }
    }
}
