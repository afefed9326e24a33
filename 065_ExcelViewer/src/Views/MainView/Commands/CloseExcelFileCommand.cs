/*
 * Command that unloads the current file by clearing the path and replacing the workbook with a
 * blank, protected one.
 */
using Cannoli.v4_0.Base; using Cannoli.Interfaces.ViewModels;
using Cannoli.v4_0.Commands;

namespace ExcelViewer.Views.MainView.Commands
{
    public class CloseExcelFileCommand : ICloseExcelFileCommand, IRelayCanExecuteParamCommand<object>
    {
        #region Properties
        #region MainViewModel

        public MainViewModel ViewModel { get; set; }
        #endregion
        #endregion

        #region Commands Methods

        public void ExecuteCommand(object i_obj)
        {
            // If the value changed, an empty name makes the FullFileName setter mark IsFileOpened
            // false. closeFile then swaps in a new workbook with one empty sheet.
            ViewModel.FullFileName = string.Empty;
            ViewModel.closeFile();
        }

        public bool CanExecuteCommand(object i_obj)
        {
            return true;
        }

        public IRelayCommand<object> Wire(IViewModel i_Vm)
        {
            ViewModel = i_Vm as MainViewModel;
            return new RelayCommand<object>(ExecuteCommand, CanExecuteCommand);
        }
        #endregion
    }
}
