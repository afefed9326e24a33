/*
 * Clears the active sheet's data area. It repaints that range with the template cell colour and
 * repaints every ignored row or column recorded for the sheet. It then drops both records, redraws
 * the sheet's areas and flags the layout as changed. All state lives in MainViewModel dictionaries
 * keyed by worksheet name, so only the active sheet is affected.
 */
using ExcelFormReport.Models;
using Cannoli.v4_0.Base; using Cannoli.Interfaces.ViewModels;
using Cannoli.v4_0.Commands;
using System;
using System.Windows;
using Telerik.Windows.Documents.Spreadsheet.Model;

namespace ExcelFormReport.Views.MainView.Commands
{
    /// <summary>
    /// Command to clear the data area of the selected sheet
    /// </summary>
    public class ClearDataAreaCommand : IClearDataAreaCommand
    {
        #region Properties

        public MainViewModel ViewModel { get; set; }

        #endregion

        /// <summary>
        /// Constructor
        /// </summary>
        public ClearDataAreaCommand()
        {
        }

        /// <summary>
        /// executes the command
        /// </summary>
        /// <param name="i_Param"></param>
        public void ExecuteCommand(object i_Param)
        {
            // Only DataAreaCellRanges is null-checked here. NonDataAreaIndices is assumed to
            // exist.
            if (ViewModel.DataAreaCellRanges == null)
                return;

            string sheetName = ViewModel.Workbook.ActiveWorksheet.Name;
            // If the sheet has no data area, nothing is repainted and IsTemplateLayoutChanged is
            // left untouched.
            if (ViewModel.DataAreaCellRanges.ContainsKey(sheetName))
            {   
                CellRange ClearAreaCellRanges = ViewModel.DataAreaCellRanges[sheetName];
                ViewModel.Workbook.ActiveWorksheet.FillColorInCellRange(ClearAreaCellRanges, TemplateColors.CellColor);

                // reset the color of any ignored cells - then remove them from the ignore list map
                if (ViewModel.NonDataAreaIndices.ContainsKey(sheetName))
                {
                    // For a single-row data area, the stored indices are treated as row indices. A
                    // single-cell area takes this branch. If the area is neither one row nor one
                    // column, nothing is repainted, but the indices are still dropped below.
                    if (ClearAreaCellRanges.RowCount == 1)
                    {   // known data area - clear all columns
                        foreach (int ignoredRowIndex in ViewModel.NonDataAreaIndices[sheetName])
                        {
                            int rowIndex = ignoredRowIndex;
                            // Min and Max order the columns whatever the direction of From and To.
                            // For example, with a data area from column 5 to column 1 and ignored
                            // index 7, the range becomes CellRange(7, 1, 7, 5).
                            int fromColumn = Math.Min(ClearAreaCellRanges.FromIndex.ColumnIndex, ClearAreaCellRanges.ToIndex.ColumnIndex);
                            int toColumn = Math.Max(ClearAreaCellRanges.FromIndex.ColumnIndex, ClearAreaCellRanges.ToIndex.ColumnIndex);
                            CellRange inmdexableArea = new CellRange(rowIndex, fromColumn, rowIndex, toColumn);
                            ViewModel.Workbook.ActiveWorksheet.FillColorInCellRange(inmdexableArea, TemplateColors.CellColor);                            
                        }
                    }
                    else if (ClearAreaCellRanges.ColumnCount == 1)
                    {   // known data area - clear all rows
                        // For a single-column data area, each stored index is a column, repainted
                        // over the area's row span.
                        foreach (int ignoredColumnIndex in ViewModel.NonDataAreaIndices[sheetName])
                        {
                            int fromRow = Math.Min(ClearAreaCellRanges.FromIndex.RowIndex, ClearAreaCellRanges.ToIndex.RowIndex);
                            int toRow = Math.Max(ClearAreaCellRanges.FromIndex.RowIndex, ClearAreaCellRanges.ToIndex.RowIndex);
                            int columnIndex = ignoredColumnIndex;
                            CellRange inmdexableArea = new CellRange(fromRow, columnIndex, toRow, columnIndex);
                            ViewModel.Workbook.ActiveWorksheet.FillColorInCellRange(inmdexableArea, TemplateColors.CellColor);
                        }
                    }
                    // Removed only after every ignored strip has been repainted.
                    ViewModel.NonDataAreaIndices.Remove(sheetName);
                }

                // Once the entry is gone, running the command again on this sheet does nothing.
                ViewModel.DataAreaCellRanges.Remove(sheetName);
                ViewModel.drawAreasForSheet(ViewModel.Workbook.ActiveWorksheet);
                ViewModel.IsTemplateLayoutChanged = true;
            }
        }
        
        /// <summary>
        /// determines if the command can be executed
        /// </summary>
        /// <param name="i_Param"></param>
        /// <returns></returns>
        public bool CanExecuteCommand(object i_Param)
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
