/*
 * Extends the spreadsheet worksheet's UI layer setup so that a tooltip layer, built from the given
 * TooltipManager, is added after the standard layers.
 */
using Telerik.Windows.Controls.Spreadsheet.Layers;
using Telerik.Windows.Controls.Spreadsheet.Worksheets.Layers;

namespace ExcelFormReport.Models
{
    public class CustomLayersBuilder : WorksheetUILayersBuilder
    {
        private readonly TooltipManager tooltipManager;

        public CustomLayersBuilder(TooltipManager tooltipManager)
        {
            this.tooltipManager = tooltipManager;
        }

        public override void BuildUILayers(UILayerStack<WorksheetUILayerBase> uiLayers)
        {
            base.BuildUILayers(uiLayers);
            // The base call runs first, so the default layers stay in place and the tooltip layer
            // goes at the end of the stack.
            uiLayers.AddLast(new TooltipUILayer(this.tooltipManager));
        }
    }
}
