using ExcelFormReport.Models;
using Cannoli.v4_0.Base; using Cannoli.Interfaces.ViewModels;
using Cannoli.v4_0.Commands;
using System;
using System.Collections.Generic;
using System.Windows;
using Telerik.Windows.Documents.Spreadsheet.Model;

namespace ExcelFormReport.Views.MainView.Commands
{
    /// <summary>
    /// Command to clear the non-data area of the selected sheet
    /// </summary>
    public class ClearNonDataAreaCommand : IClearNonDataAreaCommand
    {
        #region Properties

        public MainViewModel ViewModel { get; set; }

        #endregion

        /// <summary>
        /// Constructor
        /// </summary>
        public ClearNonDataAreaCommand()
        {
        }

        /// <summary>
        /// executes the command
        /// </summary>
        /// <param name="i_Param"></param>
        public void ExecuteCommand(object i_Param)
        {
            Workbook workbook = ViewModel.Workbook;

            // Without a data area on the active sheet there are no ignored areas to clear.
            if (!ViewModel.DataAreaCellRanges.ContainsKey(workbook.ActiveWorksheet.Name))
                return;

            // reset the color of all ignored areas of the data area and remove them from the ignore list
            foreach (CellRange area in workbook.ActiveWorksheet.GetIgnoredAreaCellRanges(ViewModel.DataAreaCellRanges[workbook.ActiveWorksheet.Name]))
            {
                workbook.ActiveWorksheet.FillColorInCellRange(area, TemplateColors.CellColor);
            }

            // Only indices from the ignore list of this data area are removed; any other indices
            // stored for the sheet are kept.
            if (ViewModel.NonDataAreaIndices.ContainsKey(workbook.ActiveWorksheet.Name))
            {
                foreach (int ignoreIndex in workbook.ActiveWorksheet.GetIgnoreList(ViewModel.DataAreaCellRanges[workbook.ActiveWorksheet.Name]))
                {
                    // Contains is checked first, so indices that are missing are skipped without
                    // error.
                    if (ViewModel.NonDataAreaIndices[workbook.ActiveWorksheet.Name].Contains(ignoreIndex))
                        ViewModel.NonDataAreaIndices[workbook.ActiveWorksheet.Name].Remove(ignoreIndex);
                }

                // The redraw and change flag happen only when the sheet has stored indices, even
                // though the colour reset above always runs.
                ViewModel.drawAreasForSheet(workbook.ActiveWorksheet);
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
