using ExcelFormReport.Models;
using ExcelFormReport.Views.MainView.Models;
using Cannoli.v4_0.Base; using Cannoli.Interfaces.ViewModels;
using Cannoli.v4_0.Commands;

namespace ExcelFormReport.Views.MainView.Commands
{
    /// <summary>
    /// Command to move the marked items in the custom fields grid to the current location
    /// </summary>
    public class MoveHereCommand : IMoveHereCommand
    {
        #region Properties

        public MainViewModel ViewModel { get; set; }        

        #endregion

        /// <summary>
        /// Constructor
        /// </summary>
        public MoveHereCommand()
        {
        }

        /// <summary>
        /// executes the command
        /// </summary>
        /// <param name="i_obj"></param>
        public void ExecuteCommand(object i_obj)
        {
            // exactly one item must be selected
            if (ViewModel.MainWindow.DataGridCustomField.SelectedItems.Count != 1)
                return;

            // Marked items are removed first, so the SelectedIndex read next already reflects the
            // shorter list.
            foreach (UserDefinedCharacteristic cf in ViewModel.MarkedUserDefinedCharacteristics)
            {
                ViewModel.UserDefinedCharacteristics.Remove(cf);
            }

            int index = ViewModel.MainWindow.DataGridCustomField.SelectedIndex;
            
            ViewModel.MainWindow.DataGridCustomField.GetRow(index).IsSelected = false;
            // Inserting from last to first at one fixed index keeps the marked order. For example,
            // marks A, B, C are inserted as C, B, A and end up as A, B, C.
            for (int i = 1; i <= ViewModel.MarkedUserDefinedCharacteristics.Count; i++)
            {
                ViewModel.UserDefinedCharacteristics.Insert(
                    index, ViewModel.MarkedUserDefinedCharacteristics[ViewModel.MarkedUserDefinedCharacteristics.Count - i]);
                
                // Each inserted row is selected, so all moved items end up selected.
                ViewModel.MainWindow.DataGridCustomField.GetRow(index).IsSelected = true;
            }
            // Marks are used once and cleared after the move.
            ViewModel.MarkedUserDefinedCharacteristics.Clear();
            ViewModel.HaveMarkedItems = false;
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
