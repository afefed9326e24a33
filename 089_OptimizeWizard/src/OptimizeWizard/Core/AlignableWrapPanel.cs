using System;
using System.Windows;
using System.Windows.Controls;

namespace OptimizeWizard.Core
{
    /// <summary>
    /// Wrap panel that places children left to right and lets each row be aligned left, center or
    /// right inside the panel width.
    /// </summary>
    public class AlignableWrapPanel : Panel
    {
        /// <summary>
        /// Gets or sets a value that describes how an object is horizontally aligned within its parent
        /// </summary>
        public HorizontalAlignment HorizontalContentAlignment
        {
            get { return (HorizontalAlignment)GetValue(HorizontalContentAlignmentProperty); }
            set { SetValue(HorizontalContentAlignmentProperty, value); }
        }

        /// <summary>
        /// Dependency property of the HorizontalContentAlignment  property
        /// </summary>
        public static readonly DependencyProperty HorizontalContentAlignmentProperty =
            DependencyProperty.Register("HorizontalContentAlignment", typeof(HorizontalAlignment), typeof(AlignableWrapPanel),
             new FrameworkPropertyMetadata(HorizontalAlignment.Left, FrameworkPropertyMetadataOptions.AffectsArrange));

        /// <summary>
        /// Override method of the MeasureOverride(Size constraint). Measures the requested layout space of a UI element within a parent container.
        /// </summary>
        /// <param name="constraint"> maximum size we are allowed to use</param>
        /// <returns> size measured</returns>
        protected override Size MeasureOverride(Size constraint)
        {
            Size curLineSize = new Size();
            Size mainPanelSize = new Size();

            foreach (UIElement child in InternalChildren)
            {
                child.Measure(constraint);

                Size childSize = child.DesiredSize;

                // Rows break when adding the child would pass the available width. With an
                // infinite width, everything stays on one row.
                if (curLineSize.Width + childSize.Width > constraint.Width) //need to switch to another line
                {
                    mainPanelSize.Width = Math.Max(curLineSize.Width, mainPanelSize.Width);
                    mainPanelSize.Height = mainPanelSize.Height + curLineSize.Height;
                    // A child wider than the constraint is closed off as its own row, and the next
                    // row starts empty. For example, with width 100, children of 60, 150 and 30
                    // form rows [60], [150] and [30].
                    curLineSize = childSize;

                    if (childSize.Width > constraint.Width) //item is bigger than the X constraint, give it its own line
                    {
                        mainPanelSize.Width = Math.Max(childSize.Width, mainPanelSize.Width);
                        mainPanelSize.Height = mainPanelSize.Height + childSize.Height;
                        curLineSize = new Size();
                    }
                }
                else //continue to accumulate a line
                {
                    curLineSize.Width += childSize.Width;
                    curLineSize.Height = Math.Max(childSize.Height, curLineSize.Height);
                }
            }

            mainPanelSize.Width = Math.Max(curLineSize.Width, mainPanelSize.Width);
            mainPanelSize.Height += curLineSize.Height;

            return mainPanelSize;
        }

        /// <summary>
        /// Override method of the ArrangeOverride(Size finalSize). Arranges the content of a System.Windows.Controls.Panel element.
        /// </summary>
        /// <param name="arrangeBounds"> Size of the area that the System.Windows.Controls.Panel element should use to arrange itself and its children.</param>
        /// <returns> size of the area that the System.Windows.Controls.Panel element used to arrange itself and its children</returns>
        protected override Size ArrangeOverride(Size arrangeBounds)
        {
            int startIndexOfCurrentLine = 0;
            Size curLineSize = new Size();
            double dY = 0;

            for (int i = 0; i < InternalChildren.Count; i++)
            {
                UIElement child = InternalChildren[i];
                Size childSize = child.DesiredSize;

                // This must use the same break rules as MeasureOverride, or the arranged rows
                // won't match the measured height.
                if (curLineSize.Width + childSize.Width > arrangeBounds.Width) //need to switch to another line
                {
                    this.ArrangeLine(dY, curLineSize, arrangeBounds.Width, startIndexOfCurrentLine, i);

                    dY += curLineSize.Height;
                    curLineSize = childSize;

                    startIndexOfCurrentLine = i;

                    if (childSize.Width > arrangeBounds.Width) //item is bigger than the X constraint, give it its own line
                    {
                        this.ArrangeLine(dY, childSize, arrangeBounds.Width, i, i + 1);

                        dY += childSize.Height;
                        curLineSize = new Size();
                        startIndexOfCurrentLine = i + 1;
                    }
                }
                else //continue to accumulate a line
                {
                    curLineSize.Width += childSize.Width;
                    curLineSize.Height = Math.Max(childSize.Height, curLineSize.Height);
                }
            }

            // after all items were processed, we need to handle the leftovers
            if (startIndexOfCurrentLine < InternalChildren.Count)
            {
                this.ArrangeLine(dY, curLineSize, arrangeBounds.Width, startIndexOfCurrentLine, InternalChildren.Count);
            }
            return arrangeBounds;
        }

        /// <summary>
        /// method that sets the starting point of each element inside the panel
        /// </summary>
        /// <param name="y"> height of the line</param>
        /// <param name="lineSize"> width of the line </param>
        /// <param name="boundsWidth"> width of the panel</param>
        /// <param name="start"> index of the child that starts current line </param>
        /// <param name="end"> index of the child after the last child in current line</param>
        private void ArrangeLine(double y, Size lineSize,
            double boundsWidth, int start, int end)
        {
            // this code is an workaround to center items, have to be done after measure
            double dX = 0;
            if (this.HorizontalContentAlignment == HorizontalAlignment.Center)
            {
                // check to keep them centered or if there is a need to scroll bar to appear
                dX = (boundsWidth - lineSize.Width) / 2;
            }
            else if (this.HorizontalContentAlignment == HorizontalAlignment.Right)
            {
                dX = boundsWidth - lineSize.Width;
            }

            // arrange the items for the evaluated line
            UIElementCollection internalChildren = InternalChildren;
            for (int i = start; i < end; ++i)
            {
                UIElement child = internalChildren[i];
                // Each child gets the full row height, so shorter children are stretched or
                // aligned within the row.
                child.Arrange(new Rect(dX, y, child.DesiredSize.Width, lineSize.Height));
                dX += child.DesiredSize.Width;
            }
        }
    }
}
