/*
 * Command that lets the user pick a spreadsheet or CSV file in an open-file dialog and hands the
 * chosen path to the view model, whose FullFileName setter then loads it.
 */
using System.Windows;
using Microsoft.Win32;
using Cannoli.v4_0.Base; using Cannoli.Interfaces.ViewModels;
using Cannoli.v4_0.Commands;
using Resources = PcDmisShared.Properties.Resources;

namespace ExcelViewer.Views.MainView.Commands
{
	public class BrowseFileCommand : IBrowseFileCommand, IRelayCanExecuteParamCommand<object>
	{
        #region Properties
        #region MainViewModel

        public MainViewModel ViewModel { get; set; }
        #endregion
        #endregion

        #region Commands Methods

        public void ExecuteCommand(object i_obj)
        {
            // The filter holds two description|pattern pairs joined by '|', with the patterns
            // inside a pair separated by ';'. The first pair lists the six Excel extensions and
            // the second covers CSV.
            OpenFileDialog openFileDialog = new OpenFileDialog()
                {
                    Title = Resources.ExcelViewerMenuOpen,
                    Filter = Resources.ExcelFiles + "(*.xls,*.xlsx,*.xlt,*.xlsm,*.xltm,*.xltx)|*.xls;*.xlsx;*.xlt;*.xlsm;*.xltm;*.xltx|" +
                    Resources.ExcelViewerCsvFile + "(*.csv)|*.csv"
                };
            // Cancelling the dialog leaves the current file and the view model untouched.
            if (openFileDialog.ShowDialog() == false)
            {
                return;
            }

            ViewModel.FullFileName = openFileDialog.FileName;
        }

        public bool CanExecuteCommand(object i_obj)
        {
            return true;
        }

        public IRelayCommand<object> Wire(IViewModel i_Vm)
        {
            // The 'as' cast leaves ViewModel null if the view model passed in is not a
            // MainViewModel.
            ViewModel = i_Vm as MainViewModel;
            return new RelayCommand<object>(ExecuteCommand, CanExecuteCommand);
        }

        #endregion Commands Methods
    }
}
