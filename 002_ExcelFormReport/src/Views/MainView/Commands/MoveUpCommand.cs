using ExcelFormReport.Models;
using ExcelFormReport.Views.MainView.Models;
using Cannoli.v4_0.Base; using Cannoli.Interfaces.ViewModels;
using Cannoli.v4_0.Commands;
using System;

namespace ExcelFormReport.Views.MainView.Commands
{
    /// <summary>
    /// Command to move the selected item in the custom field grid up one position in the grid
    /// </summary>
    public class MoveUpCommand : IMoveUpCommand
    {
        #region Properties

        public MainViewModel ViewModel { get; set; }        

        #endregion

        /// <summary>
        /// Constructor
        /// </summary>
        public MoveUpCommand()
        {
        }

        /// <summary>
        /// executes the command
        /// </summary>
        /// <param name="i_obj"></param>
        public void ExecuteCommand(object i_obj)
        {
            Object selectedRow = ViewModel.MainWindow.DataGridCustomField.SelectedItem;
            Int32 index = ViewModel.MainWindow.DataGridCustomField.SelectedIndex;

            // if its already at the top return
            if (index <= 0)
                return;

            // Deselect the old row before the collection changes, because the row at this index
            // changes after the move.
            ViewModel.MainWindow.DataGridCustomField.GetRow(index).IsSelected = false;            
            ViewModel.UserDefinedCharacteristics.Remove((UserDefinedCharacteristic)selectedRow);
            index -= 1;
            // For example, an item at index 3 is removed and inserted at index 2, swapping it with
            // its former neighbour above.
            ViewModel.UserDefinedCharacteristics.Insert(index, (UserDefinedCharacteristic)selectedRow);
            
            // Reselect by item, so the selection follows the moved row.
            ViewModel.MainWindow.DataGridCustomField.SelectedItem = selectedRow;
            ViewModel.MainWindow.DataGridCustomField.ScrollIntoView(selectedRow);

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
