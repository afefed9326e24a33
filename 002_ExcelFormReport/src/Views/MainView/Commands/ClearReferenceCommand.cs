/*
 * Clears field references from the selected cells of the active worksheet. Each selected range
 * that fits within the view model's selection limit in both rows and columns is scanned. Every
 * cell found in the active sheet's mapping is restyled to italic, non-bold, 12-point template
 * text, emptied and removed from the mapping. Afterwards the view model rebuilds its used custom
 * field names and user defined characteristics and flags the layout as changed. Wire must run
 * first because it sets the view model.
 */
using ExcelFormReport.Models;
using Cannoli.v4_0.Base; using Cannoli.Interfaces.ViewModels;
using Cannoli.v4_0.Commands;
using System;
using System.Collections.Generic;
using System.Linq;
using Telerik.Windows.Documents.Spreadsheet.Model;

namespace ExcelFormReport.Views.MainView.Commands
{
    public class ClearReferenceCommand : IClearReferenceCommand
    {
        public MainViewModel ViewModel { get; set; }
        public ClearReferenceCommand()
        {
        }

        public void ExecuteCommand(object i_Param)
        {
            Workbook workBook = ViewModel.Workbook;
            foreach (CellRange cellRange in workBook.ActiveWorksheet.ViewState.SelectionState.SelectedRanges)
            {
                // An oversized range is skipped entirely with no message; with a limit of 100, a
                // 500-row selection clears nothing.
                if(cellRange.RowCount <= ViewModel.MaxLimitOfSelection 
                    && cellRange.ColumnCount <= ViewModel.MaxLimitOfSelection)
                {
                    // From and To need not be ordered, so min and max normalise the bounds before
                    // looping.
                    int firstRow = Math.Min(cellRange.FromIndex.RowIndex, cellRange.ToIndex.RowIndex);
                    int lastRow = Math.Max(cellRange.FromIndex.RowIndex, cellRange.ToIndex.RowIndex);
                    int firstColumn = Math.Min(cellRange.FromIndex.ColumnIndex, cellRange.ToIndex.ColumnIndex);
                    int lastColumn = Math.Max(cellRange.FromIndex.ColumnIndex, cellRange.ToIndex.ColumnIndex);
                    for (int i = firstRow; i <= lastRow; i++)
                    {
                        for (int j = firstColumn; j <= lastColumn; j++)
                        {
                            // Looks up the active sheet's mapping by name; if the sheet has none,
                            // the result is null and no cell is cleared.
                            CellMapping cellMapping = ViewModel.CellMappings.Find(((CellMapping sheet) => sheet.WorkSheetName.Equals(
                                                                                ((Sheet)workBook.ActiveWorksheet).Name)));
                            // The same mapping is looked up again for every cell, so the result
                            // does not change within one run.
                            if (cellMapping != null && cellMapping.ContainsKey(new CellIndex(i, j)))
                            {
                                CellIndex cellIndex = new CellIndex(i, j);
                                workBook.ActiveWorksheet.Cells[cellIndex].SetIsBold(false);
                                workBook.ActiveWorksheet.Cells[cellIndex].SetIsItalic(true);
                                workBook.ActiveWorksheet.Cells[cellIndex].SetForeColor(new Telerik.Windows.Documents.Spreadsheet.Model.ThemableColor(TemplateColors.TextColor));
                                workBook.ActiveWorksheet.Cells[cellIndex].SetFontSize(12);
                                workBook.ActiveWorksheet.Cells[cellIndex].SetValueAsText("");
                                cellMapping.Remove(cellIndex);
                            }
                        }
                    }
                }
            }
            // These steps run even when nothing was cleared, so the lists and the layout flag are
            // refreshed on every execution.
            ViewModel.UpdateUsedCustomFieldNameList();
            ViewModel.UpdateUserDefinedCharacteristics();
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
