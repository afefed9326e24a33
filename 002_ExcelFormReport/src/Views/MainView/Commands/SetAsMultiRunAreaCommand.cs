/*
 * Adds the first selected range on the active worksheet to that sheet's list of multi-run areas. A
 * single cell is rejected with a message. A strip one row high or one column wide is added as it
 * is. A block larger in both directions prompts for a direction and is split into one range per
 * column for row-wise or one per row for column-wise. The sheet's areas are then redrawn and the
 * layout is flagged as changed. Unlike the data area, these ranges accumulate per sheet and are
 * not replaced.
 */
using ExcelFormReport.Views.RowColumnWiseSelectWindow;
using Cannoli.v4_0.Base; using Cannoli.Interfaces.ViewModels;
using Cannoli.v4_0.Commands;
using System.Collections.Generic;
using System.Windows;
using Telerik.Windows.Documents.Spreadsheet.Model;
namespace ExcelFormReport.Views.MainView.Commands
{
    public class SetAsMultiRunAreaCommand : ISetAsMultiRunAreaCommand
    {
        public MainViewModel ViewModel { get; set; }
        public SetAsMultiRunAreaCommand()
        {
        }

        public void ExecuteCommand(object i_Param)
        {
            Workbook workBook = ViewModel.Workbook;
            foreach (CellRange cellRange in workBook.ActiveWorksheet.ViewState.SelectionState.SelectedRanges)
            {
                if (cellRange.IsSingleCell)
                {
                    MessageBox.Show(Properties.Resources.WarningSingleCellNotDefineMultiRunArea,
                                            Properties.Resources.ExcelFormReportDescription,
                                            MessageBoxButton.OK, MessageBoxImage.Asterisk);
                    return;
                }

                // The per-sheet list is created before the direction prompt, so returning early
                // afterwards still leaves an empty list for the sheet.
                if (!ViewModel.MultiRunRanges.ContainsKey(((Sheet)workBook.ActiveWorksheet).Name))
                {
                    ViewModel.MultiRunRanges.Add(((Sheet)workBook.ActiveWorksheet).Name, new List<CellRange>());
                }
                if (cellRange.RowCount > 1 && cellRange.ColumnCount>1)
                {
                    RowColumnWiseSelectWindow.RowColumnWiseSelectWindow cellRangeDirectionSelectWindow = new RowColumnWiseSelectWindow.RowColumnWiseSelectWindow();
                    cellRangeDirectionSelectWindow.ShowDialog();
                    // On Undecided the command returns without adding a range, redrawing or
                    // flagging a change.
                    if (cellRangeDirectionSelectWindow.CellRangeDirection == CellRangeDirectionEnum.Undecided)
                        return;
                    CellIndex fromIndex = cellRange.FromIndex;
                    CellIndex toIndex = cellRange.ToIndex;
                    // The corners need not be ordered, so min and max give the top-left and
                    // bottom-right of the block.
                    int mergAreaFromRow = System.Math.Min(fromIndex.RowIndex, toIndex.RowIndex);
                    int mergAreaFromColumn = System.Math.Min(fromIndex.ColumnIndex, toIndex.ColumnIndex);
                    int mergAreaToRow = System.Math.Max(fromIndex.RowIndex, toIndex.RowIndex);
                    int mergAreaToColumn = System.Math.Max(fromIndex.ColumnIndex, toIndex.ColumnIndex);
                    switch (cellRangeDirectionSelectWindow.CellRangeDirection)
                    {
                        case CellRangeDirectionEnum.Rowwise:
                            {
                                // Row-wise adds one range per column spanning the full height; for
                                // rows 2 to 4 and columns 1 to 3 it adds three ranges, at columns
                                // 1, 2 and 3, each covering rows 2 to 4.
                                for(int i=0; i < cellRange.ColumnCount; i++)
                                {
                                    CellRange cellRangResult = new CellRange(mergAreaFromRow,
                                                mergAreaFromColumn + i,
                                                mergAreaToRow,
                                                mergAreaFromColumn + i);
                                    ViewModel.MultiRunRanges[((Sheet)workBook.ActiveWorksheet).Name].Add(cellRangResult);
                                }
                                break;
                            }
                        case CellRangeDirectionEnum.Columnwise:
                            {
                                // Column-wise adds one range per row spanning the full width; the
                                // same block gives three ranges, at rows 2, 3 and 4, each covering
                                // columns 1 to 3.
                                for (int i = 0; i < cellRange.RowCount; i++)
                                {
                                    CellRange cellRangResult = new CellRange(mergAreaFromRow + i,
                                                mergAreaFromColumn,
                                                mergAreaFromRow + i,
                                                mergAreaToColumn);
                                    ViewModel.MultiRunRanges[((Sheet)workBook.ActiveWorksheet).Name].Add(cellRangResult);
                                }
                                break;
                            }
                    }
                }
                else
                {
                    // A one-row or one-column strip is kept as a single range.
                    ViewModel.MultiRunRanges[((Sheet)workBook.ActiveWorksheet).Name].Add(cellRange);
                }
                ViewModel.drawAreasForSheet(workBook.ActiveWorksheet, false);
                ViewModel.IsTemplateLayoutChanged = true;
                // Only the first selected range is handled.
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
