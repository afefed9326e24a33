using Cannoli.v4_0.Base; using Cannoli.Interfaces.ViewModels;
using Cannoli.v4_0.Commands;

namespace ExcelFormReport.Views.MainView.Commands
{
    /// <summary>
    /// Command to remove the selected items in the custom fields grid
    /// </summary>
    public class RemoveCustomFieldCommand : IRemoveCustomFieldCommand
    {
        #region Properties

        public MainViewModel ViewModel { get; set; }        
        
        #endregion

        /// <summary>
        /// Constructor
        /// </summary>
        public RemoveCustomFieldCommand()
        {
        }

        /// <summary>
        /// executes the command
        /// </summary>
        /// <param name="i_obj"></param>
        public void ExecuteCommand(object i_obj)
        {
            // What counts as current and how removal is done depend entirely on the view model.
            ViewModel.RemoveCurrentFromCustomFields();            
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
