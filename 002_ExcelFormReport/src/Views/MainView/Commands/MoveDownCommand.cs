using ExcelFormReport.Models;
using ExcelFormReport.Views.MainView.Models;
using Cannoli.v4_0.Base; using Cannoli.Interfaces.ViewModels;
using Cannoli.v4_0.Commands;
using System;

namespace ExcelFormReport.Views.MainView.Commands
{
    /// <summary>
    /// Command to move the selected item in the custom fields grid down one position in the grid
    /// </summary>
    public class MoveDownCommand : IMoveDownCommand
    {
        #region Properties

        public MainViewModel ViewModel { get; set; }        

        #endregion

        /// <summary>
        /// Constructor
        /// </summary>
        public MoveDownCommand()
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
            
            // if its already at the bottom return
            if (index < 0 || index == ViewModel.UserDefinedCharacteristics.Count - 1)
                return;

            // Deselect the old row before the collection changes, because the row at this index
            // changes after the move.
            ViewModel.MainWindow.DataGridCustomField.GetRow(index).IsSelected = false;
            ViewModel.UserDefinedCharacteristics.Remove((UserDefinedCharacteristic)selectedRow);
            index += 1;
            // For example, an item at index 2 of 5 is removed and inserted at index 3, swapping it
            // with its former neighbour below.
            ViewModel.UserDefinedCharacteristics.Insert(index, (UserDefinedCharacteristic)selectedRow);

            // Reselect by item, not by index, so the selection follows the moved row.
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
