using ExcelFormReport.Views.MainView.Models;
using Cannoli.v4_0.Base; using Cannoli.Interfaces.ViewModels;
using Cannoli.v4_0.Commands;
using System;

namespace ExcelFormReport.Views.MainView.Commands
{
    /// <summary>
    /// Command to mark the selected items in the custom fields grid
    /// </summary>
    public class MarkCommand : IMarkCommand
    {
        #region Properties

        public MainViewModel ViewModel { get; set; }        

        #endregion

        /// <summary>
        /// Constructor
        /// </summary>
        public MarkCommand()
        {
        }

        /// <summary>
        /// executes the command
        /// </summary>
        /// <param name="i_obj"></param>
        public void ExecuteCommand(object i_obj)
        {
            // With an empty selection the earlier marks are kept unchanged.
            if (ViewModel.MainWindow.DataGridCustomField.SelectedItems.Count == 0)
                return;

            // Each mark replaces the previous set of marks instead of adding to it.
            ViewModel.MarkedUserDefinedCharacteristics.Clear();
            foreach (Object item in ViewModel.MainWindow.DataGridCustomField.SelectedItems)
            {
                // Every grid item must be a UserDefinedCharacteristic, or the cast throws
                // InvalidCastException.
                ViewModel.MarkedUserDefinedCharacteristics.Add((UserDefinedCharacteristic)item);
                ViewModel.HaveMarkedItems = true;
            }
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
