using ExcelFormReport.Models;
using Cannoli.v4_0.Base; using Cannoli.Interfaces.ViewModels;
using Cannoli.v4_0.Commands;
using System.Windows;
using Telerik.Windows.Documents.Spreadsheet.Model;

namespace ExcelFormReport.Views.MainView.Commands
{
    /// <summary>
    /// Command to clear the footer table area
    /// </summary>
    public class ClearFooterTableAreaCommand : IClearFootTableAreaCommand
    {
        #region Properties

        public MainViewModel ViewModel { get; set; }

        #endregion

        /// <summary>
        /// Constructor
        /// </summary>
        public ClearFooterTableAreaCommand()
        {
        }

        /// <summary>
        /// executes the command
        /// </summary>
        /// <param name="i_Param"></param>
        public void ExecuteCommand(object i_Param)
        {
            if (ViewModel.DataAreaCellRanges == null)
                return;

            string sheetName = ViewModel.Workbook.ActiveWorksheet.Name;
            // Footer areas are keyed by sheet name, so only the active sheet's footer is cleared;
            // a sheet without one is left as it is.
            if (ViewModel.FooterTableAreaCellRanges.ContainsKey(sheetName))
            {
                CellRange ClearAreaCellRanges = ViewModel.FooterTableAreaCellRanges[sheetName];
                // Repaint with the base cell colour while the range is still known, because the
                // next line discards it.
                ViewModel.Workbook.ActiveWorksheet.FillColorInCellRange(ClearAreaCellRanges, TemplateColors.CellColor);
                ViewModel.FooterTableAreaCellRanges.Remove(sheetName);
                // Redraw after removal so the sheet's remaining areas are painted again, including
                // any overlap the fill just covered.
                ViewModel.drawAreasForSheet(ViewModel.Workbook.ActiveWorksheet);
                // Set only when something was actually cleared.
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
