using ExcelFormReport.Views.MainView.Models;
using Cannoli.v4_0.Base; using Cannoli.Interfaces.ViewModels;
using Cannoli.v4_0.Commands;

namespace ExcelFormReport.Views.MainView.Commands
{
    /// <summary>
    /// Command to change the selection of custom fields in the grid
    /// </summary>
    public class ChangeSelectionCommand : IChangeSelectionCommand
    {
        #region Properties

        public MainViewModel ViewModel { get; set; }        

        #endregion

        /// <summary>
        /// Constructor
        /// </summary>
        public ChangeSelectionCommand()
        {
        }

        /// <summary>
        /// executes the command
        /// </summary>
        /// <param name="i_Param"></param>
        public void ExecuteCommand(object i_Param)
        {
            foreach (UserDefinedCharacteristic c in ViewModel.UserDefinedCharacteristics)
            {
                // Only visible rows follow the select-all state; hidden rows keep their
                // NeedsReport value.
                if (c.IsVisible)
                    c.NeedsReport = ViewModel.AllUserDefinedCharacteristicsSelected;
            }
        }

        /// <summary>
        /// determines if the command can be executed
        /// </summary>
        /// <param name="i_Param"></param>
        /// <returns></returns>
        public bool CanExecuteCommand(object i_Param)
        {
            // Disabled while the grid has no rows.
            if (ViewModel.UserDefinedCharacteristics.Count == 0)
                return false;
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
