using ExcelFormReport.Models;
using Cannoli.v4_0.Base; using Cannoli.Interfaces.ViewModels;
using Cannoli.v4_0.Commands;
using System.Windows;
using Telerik.Windows.Documents.Spreadsheet.Model;

namespace ExcelFormReport.Views.MainView.Commands
{
    /// <summary>
    /// Command to set the selected area as the footer table-area
    /// </summary>
    public class SetAsFooterTableAreaCommand : ISetAsFooterTableAreaCommand
    {
        #region Properties

        public MainViewModel ViewModel { get; set; }        

        #endregion

        /// <summary>
        /// Constructor
        /// </summary>
        public SetAsFooterTableAreaCommand()
        {
        }

        /// <summary>
        /// executes the command
        /// </summary>
        /// <param name="i_Param"></param>
        public void ExecuteCommand(object i_Param)
        {
            Workbook workBook = ViewModel.Workbook;
            // Only the first selected range is used, because the loop ends with break; an empty
            // selection changes nothing.
            foreach(CellRange sr in workBook.ActiveWorksheet.ViewState.SelectionState.SelectedRanges)
            {
                if (ViewModel.FooterTableAreaCellRanges.ContainsKey(workBook.ActiveWorksheet.Name))
                {
                    // The old footer range is kept so it can be repainted after the new range
                    // replaces it.
                    CellRange alreadyDataCellRanges = ViewModel.FooterTableAreaCellRanges[workBook.ActiveWorksheet.Name];
                    ViewModel.FooterTableAreaCellRanges[workBook.ActiveWorksheet.Name] = sr;
                    workBook.ActiveWorksheet.FillColorInCellRange(alreadyDataCellRanges, TemplateColors.CellColor);
                }
                else
                {
                    // Each sheet has at most one footer range, keyed by sheet name.
                    ViewModel.FooterTableAreaCellRanges.Add(workBook.ActiveWorksheet.Name, sr);
                }
                // Redraw after the map is updated, so the new footer and any overlap with the
                // repainted old range are drawn again.
                ViewModel.drawAreasForSheet(workBook.ActiveWorksheet);
                ViewModel.IsTemplateLayoutChanged = true;
                break;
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
