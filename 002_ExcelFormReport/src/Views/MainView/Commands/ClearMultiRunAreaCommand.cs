/*
 * Removes one multi-run area from the active sheet: the first area in list order that wholly
 * contains any currently selected range. That area is repainted with the template cell colour,
 * removed from the sheet's list, the layout is flagged as changed, and the sheet's areas are
 * redrawn.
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
    /// Command to clear the multi-run area of the selected sheet
    /// </summary>
    public class ClearMultiRunAreaCommand : IClearMultiRunAreaCommand
    {
        #region Properties

        public MainViewModel ViewModel { get; set; }

        #endregion

        /// <summary>
        /// Constructor
        /// </summary>
        public ClearMultiRunAreaCommand()
        {
        }

        /// <summary>
        /// executes the command
        /// </summary>
        /// <param name="i_Param"></param>
        public void ExecuteCommand(object i_Param)
        {
            // Returns early if no multi-run map exists. It also returns if the active sheet has no
            // entry.
            if (ViewModel.MultiRunRanges == null)
                return;

            string sheetName = ViewModel.Workbook.ActiveWorksheet.Name;
            if (ViewModel.MultiRunRanges.ContainsKey(sheetName))
            {                
                foreach (CellRange area in ViewModel.MultiRunRanges[sheetName])
                {
                    foreach (CellRange selection in ViewModel.Workbook.ActiveWorksheet.ViewState.SelectionState.SelectedRanges)
                    {
                        // The selection must lie entirely inside the area. With an area of A1:C10,
                        // selecting B2:B3 matches, but selecting B9:B12 matches nothing.
                        if (area.Contains(selection))
                        {
                            ViewModel.Workbook.ActiveWorksheet.FillColorInCellRange(area, TemplateColors.CellColor);
                            // The list being enumerated is modified here. The return below ends
                            // both loops straight away, so iteration never continues over the
                            // changed list.
                            ViewModel.MultiRunRanges[sheetName].Remove(area);
                            ViewModel.IsTemplateLayoutChanged = true;                            
                            ViewModel.drawAreasForSheet(ViewModel.Workbook.ActiveWorksheet);
                            // At most one area is cleared per call, even if the selection touches
                            // several.
                            return;
                        }
                    }
                }
            }
        }

        /// <summary>
        /// determines if the command can be executed
        /// </summary>
        /// <param name="i_Param"></param>
        /// <returns></returns>
        public bool CanExecuteCommand(object i_Param)
        {
                // Always enabled. If the selection matches no area, nothing happens.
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
