using ExcelFormReport.Models;
using ExcelFormReport.Views.MainView.Models;
using Cannoli.v4_0.Base; using Cannoli.Interfaces.ViewModels;
using Cannoli.v4_0.Commands;
using System;

namespace ExcelFormReport.Views.MainView.Commands
{
    /// <summary>
    /// Command to move the selected items in the customs fields grid to the top of the grid
    /// </summary>
    public class MoveToTopCommand : IMoveToTopCommand
    {
        #region Properties

        public MainViewModel ViewModel { get; set; }        

        #endregion

        /// <summary>
        /// Constructor
        /// </summary>
        public MoveToTopCommand()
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

            // The selection is copied first because removing items changes SelectedItems.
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

            ViewModel.MainWindow.DataGridCustomField.GetRow(ViewModel.MainWindow.DataGridCustomField.SelectedIndex).IsSelected = false;

            // add the items
            for (int i = 1; i <= itemsToMove.Count; i++)
            {
                // Inserting at index 0 from last to first keeps the selection order. For example,
                // A, B are inserted as B, then A, and end up as A, B at the top.
                ViewModel.UserDefinedCharacteristics.Insert(0, itemsToMove[itemsToMove.Count - i]);
                // The newly inserted top row is selected each time, so all moved items end up
                // selected.
                ViewModel.MainWindow.DataGridCustomField.GetRow(0).IsSelected = true;
            }
            
            // Scroll to the first moved item, which is now at index 0.
            ViewModel.MainWindow.DataGridCustomField.ScrollIntoView(itemsToMove[0]);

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
