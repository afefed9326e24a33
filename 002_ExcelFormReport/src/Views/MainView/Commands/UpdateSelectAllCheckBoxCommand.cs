/*
 * Keeps the select-all flag in line with the rows; the flag is true exactly when no user defined
 * characteristic has NeedsReport set to false. The command is disabled while the collection is
 * empty, so the flag is not recomputed then.
 */
using Cannoli.v4_0.Base; using Cannoli.Interfaces.ViewModels;
using Cannoli.v4_0.Commands;
using System.Linq;
namespace ExcelFormReport.Views.MainView.Commands
{
    public class UpdateSelectAllCheckBoxCommand : IUpdateSelectAllCheckBoxCommand
    {
        public MainViewModel ViewModel { get; set; }
        public UpdateSelectAllCheckBoxCommand()
        {
        }

        public void ExecuteCommand(object i_Param)
        {
            // For example, with three rows where one has NeedsReport false, the count is 1 and the
            // flag becomes false.
            ViewModel.AllUserDefinedCharacteristicsSelected = 
                ViewModel.UserDefinedCharacteristics.Where(row => row.NeedsReport==false).Count() == 0;
        }

        public bool CanExecuteCommand(object i_Param)
        {
            // An empty collection disables the command instead of making the flag true.
            if (ViewModel.UserDefinedCharacteristics.Count <= 0)
            {
                return false;
            }
            return true;
        }

        public IRelayCommand<object> Wire(IViewModel i_Vm)
        {
            ViewModel = i_Vm as MainViewModel;
            return new RelayCommand<object>(this.ExecuteCommand, this.CanExecuteCommand);
        }
    }
}
