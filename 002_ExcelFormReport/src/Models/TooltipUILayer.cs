/*
 * Spreadsheet layer that shows the tooltip of the manager's active cell. Each UI update clears and
 * pools the previous rectangles, then places an invisible rectangle over the active cell in every
 * viewport pane where that cell is visible. The translate-and-scale pass maps those rectangles
 * into pane coordinates and opens a tooltip below each one with the manager's current text.
 */
using Telerik.Windows.Controls.Spreadsheet;
using Telerik.Windows.Controls.Spreadsheet.Layers;
using Telerik.Windows.Controls.Spreadsheet.Worksheets.Layers;
using Telerik.Windows.Documents.Spreadsheet.Layout;
using Telerik.Windows.Documents.Spreadsheet.Model;
using System;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Media;
using System.Windows.Shapes;

namespace ExcelFormReport.Models
{
    public class TooltipUILayer : WorksheetUILayerBase
    {
        public const string TooltipUILayerName = "TooltipUILayer";
        private readonly TooltipManager tooltipManager;

        public TooltipUILayer(TooltipManager tooltipManager)
        {
            this.tooltipManager = tooltipManager;
        }

        public override string Name
        {
            get
            {
                return TooltipUILayerName;
            }
        }

        public override void UpdateUIOverride(WorksheetUIUpdateContextBase updateContext)
        {
            this.UpdateUI(updateContext);
        }

        private void UpdateUI(WorksheetUIUpdateContextBase updateContext)
        {
            this.Clear();

            // Null when the pointer is off every tooltip cell, which leaves the layer empty after
            // Clear.
            CellIndex tooltipCellIndex = this.tooltipManager.ActiveTooltipCellIndex;
            if (tooltipCellIndex != null)
            {
                // With frozen panes one cell can be visible in several panes, giving one rectangle
                // per pane.
                foreach (ViewportPane viewPane in updateContext.SheetViewport.ViewportPanes)
                {
                    if (viewPane.VisibleRange.Contains(tooltipCellIndex))
                    {
                        CellLayoutBox cellBox = updateContext.GetVisibleCellBox(tooltipCellIndex);
                        InitializeRectangle(this.GetElementFromPool<Rectangle>(viewPane.ViewportPaneType), cellBox);
                    }
                }
            }
        }

        private static void InitializeRectangle(Rectangle rectangle, CellLayoutBox cellBox)
        {
            // The transparent fill keeps the rectangle invisible; it only takes the cell box's
            // size and position to act as the tooltip's placement target.
            rectangle.Fill = new SolidColorBrush(Colors.Transparent);
            rectangle.Width = cellBox.Width;
            rectangle.Height = cellBox.Height;
            Canvas.SetLeft(rectangle, cellBox.Left);
            Canvas.SetTop(rectangle, cellBox.Top);
        }

        protected override void TranslateAndScale(UIUpdateContext updateContext)
        {
            WorksheetUIUpdateContextBase worksheetUpdateContext = (WorksheetUIUpdateContextBase)updateContext;
            foreach (ViewportPaneType paneType in Enum.GetValues(typeof(ViewportPaneType)))
            {
                foreach (Rectangle rectangle in this.GetAddedUIElements(paneType))
                {
                    // Positions taken from the cell box are mapped into the pane's view
                    // coordinates, and width and height are scaled through the same update
                    // context.
                    var location = this.TranslateAndScale(new Point(Canvas.GetLeft(rectangle), Canvas.GetTop(rectangle)), paneType, worksheetUpdateContext);

                    Canvas.SetLeft(rectangle, location.X);
                    Canvas.SetTop(rectangle, location.Y);

                    rectangle.Width = this.Scale(rectangle.Width, worksheetUpdateContext);
                    rectangle.Height = this.Scale(rectangle.Height, worksheetUpdateContext);
                    // A new tooltip is built on every pass, with the text read from the manager at
                    // that moment.
                    ToolTip tooltip = new ToolTip()
                    {
                        Content = this.tooltipManager.ActiveTooltipInfo,
                        PlacementTarget = rectangle,
                        Placement = System.Windows.Controls.Primitives.PlacementMode.Bottom
                    };

                    ToolTipService.SetToolTip(rectangle, tooltip);

                    // Opened at once instead of waiting for hover, and kept out of hit testing and
                    // tab navigation.
                    tooltip.IsOpen = true;
                    tooltip.IsTabStop = false;
                    tooltip.IsHitTestVisible = false;
                }
            }
        }

        public override void Clear()
        {
            foreach (ViewportPaneType paneType in Enum.GetValues(typeof(ViewportPaneType)))
            {
                // Iterates a snapshot, because each rectangle goes back to the pool inside the
                // loop.
                System.Collections.Generic.List<UIElement> elements = new System.Collections.Generic.List<UIElement>(this.GetAddedUIElements(paneType));
                for (int i = elements.Count - 1; i >= 0; i--)
                {
                    // Each element is taken to be a rectangle with a tooltip, as this layer
                    // attaches them; the tooltip is closed and detached before pooling so a reused
                    // rectangle shows no old text.
                    Rectangle rect = (Rectangle)elements[i];
                    ToolTip toolTip = (ToolTip)ToolTipService.GetToolTip(rect);
                    toolTip.IsOpen = false;
                    ToolTipService.SetToolTip(rect, null);
                    this.AddElementToPool(rect);
                }
            }
        }
    }
}
