/*
 * Adds non-data indices for the active worksheet, derived from its data area. If the sheet has no
 * data area, a warning is shown and the command stops. Otherwise the command makes sure a
 * per-sheet index list exists and appends the indices that GetIgnoreList returns for that data
 * area. It then redraws the sheet's areas and flags the layout as changed.
 */
using ExcelFormReport.Models;
using Cannoli.v4_0.Base; using Cannoli.Interfaces.ViewModels;
using Cannoli.v4_0.Commands;
using System.Windows;
using Telerik.Windows.Documents.Spreadsheet.Model;

namespace ExcelFormReport.Views.MainView.Commands
{
    public class SetAsNonDataAreaCommand : ISetAsNonDataAreaCommand
    {
        public MainViewModel ViewModel { get; set; }
        public SetAsNonDataAreaCommand()
        {
        }

        public void ExecuteCommand(object i_Param)
        {
            Workbook workBook = ViewModel.Workbook;
            if (!ViewModel.DataAreaCellRanges.ContainsKey(((Sheet)workBook.ActiveWorksheet).Name))
            {
                MessageBox.Show(Properties.Resources.WarningNonDataAreaCantBeDefined,
                                    Properties.Resources.ExcelFormReportDescription,
                                    MessageBoxButton.OK,
                                    MessageBoxImage.Asterisk);
                return;
            }
            if (!ViewModel.NonDataAreaIndices.ContainsKey(((Sheet)workBook.ActiveWorksheet).Name))
            {
                ViewModel.NonDataAreaIndices.Add(((Sheet)workBook.ActiveWorksheet).Name, new System.Collections.Generic.List<int>());
            }
            // The indices are appended without removing earlier entries, so running the command
            // again can add the same index a second time.
            System.Collections.Generic.List<int> ignoreList
                = workBook.ActiveWorksheet.GetIgnoreList(ViewModel.DataAreaCellRanges[((Sheet)workBook.ActiveWorksheet).Name]);
            ViewModel.NonDataAreaIndices[((Sheet)workBook.ActiveWorksheet).Name].AddRange(ignoreList);
            ViewModel.drawAreasForSheet(workBook.ActiveWorksheet, false);
            ViewModel.IsTemplateLayoutChanged = true;
        }

        public bool CanExecuteCommand(object i_Param)
        {
            return true;
        }

        public IRelayCommand<object> Wire(IViewModel i_Vm)
        {
            ViewModel = i_Vm as MainViewModel;
            return new RelayCommand<object>(this.ExecuteCommand, this.CanExecuteCommand);
        }
    }
}
