/*
 * Marks one selected strip on the active worksheet as that sheet's data area. Only the first
 * selected range is processed. A single cell, or a range with more than one row and more than one
 * column, is rejected with a message. Otherwise the range is stored under the sheet's name,
 * replacing and repainting any earlier one, and then the sheet's areas are redrawn and the layout
 * is flagged as changed.
 */
using ExcelFormReport.Models;
using Cannoli.v4_0.Base; using Cannoli.Interfaces.ViewModels;
using Cannoli.v4_0.Commands;
using System.Windows;
using Telerik.Windows.Documents.Spreadsheet.Model;

namespace ExcelFormReport.Views.MainView.Commands
{
    public class SetAsDataAreaCommand : ISetAsDataAreaCommand
    {
        public MainViewModel ViewModel { get; set; }

        public void ExecuteCommand(object i_Param)
        {
            Workbook workBook = ViewModel.Workbook;
            foreach (CellRange cellRange in workBook.ActiveWorksheet.ViewState.SelectionState.SelectedRanges)
            {
                // A lone cell cannot be a data area, so the command warns and stops without
                // changing anything.
                if (cellRange.IsSingleCell)
                {
                    MessageBox.Show(Properties.Resources.WarningSingleCellNotDefineDataArea,
                                                Properties.Resources.ExcelFormReportDescription,
                                                MessageBoxButton.OK, MessageBoxImage.Asterisk);
                    return;
                }
                // A 1-by-5 or 5-by-1 strip passes, while a 3-by-4 block is rejected.
                if (cellRange.RowCount > 1 && cellRange.ColumnCount > 1)
                {
                    MessageBox.Show(Properties.Resources.WarningCellSelectionForDataArea,
                                               Properties.Resources.ExcelFormReportDescription,
                                                MessageBoxButton.OK, MessageBoxImage.Asterisk);
                    return;
                }
                if (ViewModel.DataAreaCellRanges.ContainsKey(((Sheet)workBook.ActiveWorksheet).Name))
                {
                    CellRange prevSelectedCell = ViewModel.DataAreaCellRanges[((Sheet)workBook.ActiveWorksheet).Name];
                    ViewModel.DataAreaCellRanges[((Sheet)workBook.ActiveWorksheet).Name] = cellRange;
                    // The old range is repainted with the plain cell colour before redrawing, so
                    // its highlight does not remain.
                    workBook.ActiveWorksheet.FillColorInCellRange(prevSelectedCell, TemplateColors.CellColor);
                }
                else
                {
                    ViewModel.DataAreaCellRanges.Add(((Sheet)workBook.ActiveWorksheet).Name, cellRange);
                }
                ViewModel.drawAreasForSheet(workBook.ActiveWorksheet, false);
                ViewModel.IsTemplateLayoutChanged = true;
                // Stops after the first range, so any other selected ranges are ignored.
                break;
            }   
            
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
