using System.Collections.Generic;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Media;

namespace ServiceTool
{
    /// <summary>
    /// The laser tab's drawing surface: the measured points (small rectangles) and the field-of-view edges (lines), in
    /// the control's own pixels; the service tool fills the lists and calls InvalidateVisual.
    /// </summary>
    public class LaserCanvas : Canvas
    {
        private static readonly Pen EdgePen = new Pen(Brushes.Gray, 1d);

        public readonly List<LaserRect> rects = new List<LaserRect>();

        public readonly List<Line> lines = new List<Line>();

        protected override void OnRender(DrawingContext dc)
        {
            base.OnRender(dc);
            foreach (Line line in lines)
            {
                dc.DrawLine(EdgePen, new Point(line.X1, line.Y1), new Point(line.X2, line.Y2));
            }
            foreach (LaserRect laserRect in rects)
            {
                dc.DrawRectangle(laserRect.brush, null, laserRect.rect);
            }
        }

        /// <summary>One measured point.</summary>
        public class LaserRect
        {
            public Brush brush;
            public Rect rect;
        }

        /// <summary>One edge of the field of view.</summary>
        public class Line
        {
            public Line(double x1, double y1, double x2, double y2)
            {
                X1 = x1;
                Y1 = y1;
                X2 = x2;
                Y2 = y2;
            }

            public double X1 { get; }
            public double Y1 { get; }
            public double X2 { get; }
            public double Y2 { get; }
        }
    }
}
