/*
 * Holds a polyline or closed outline as an ordered list of Point2D values, along with drawing
 * options such as fill brush, mode and closure. Size, location and center all come from the
 * axis-aligned bounding box of the stored points: calcSize and calcLocation find it by scanning
 * the list, and calcCenter combines the two. Selection state lives on each point, and
 * SelectedPointNumber counts it. Clone rebuilds the list with copied points, so editing the copy
 * leaves the original's points untouched.
 */
using System;
using System.Collections.Generic;

namespace BladeScanRT.Controls.BladeNominalsSectionViewCtrl
{
    /// <summary>
    /// 用户可以定义的曲线
    /// </summary>
    public class Curve2D : Feature2D, ICloneable
    {
        public bool IsClose { get; set; }
        public System.Drawing.Brush FillBrush { get; set; } = System.Drawing.Brushes.Transparent;
        public DrawMode Mode { get; set; }
        public List<Point2D> Points { get; set; }
        /// <summary>
        /// Each read runs the full bounding-box scan, and Height repeats it, so reading both costs
        /// two passes over the points.
        /// </summary>
        public double Width
        {
            get
            {
                double width, height;
                calcSize(out width, out height);
                return width;
            }
        }
        /// <summary>
        /// 求曲线的高度
        /// </summary>
        public double Height
        {
            get
            {
                double width, height;
                this.calcSize(out width, out height);
                return height;
            }
        }

        /// <summary>
        /// 指示是否采用点的颜色绘制直线
        /// </summary>
        public bool UsePointColor { get; set; }

        public int SelectedPointNumber
        {
            get
            {
                int count = 0;
                foreach (Point2D point in Points)
                {
                    if (point.Selected)
                        count++;
                }
                return count;
            }
        }
        public Curve2D()
        {
            Points = new List<Point2D>();
        }

        public Curve2D(string name) : base(name)
        {
            Points = new List<Point2D>();
        }

        public Curve2D(string name, System.Drawing.Color color) : base(name, color)
        {
            Points = new List<Point2D>();
        }
        public void add(Point2D point)
        {
            this.Points.Add(point);
        }

        public int Count { get { return this.Points.Count; } }
        /// <summary>
        /// 求左上角位置
        /// </summary>
        /// <param name="x"></param>
        /// <param name="y"></param>
        public void calcLocation(out double x, out double y)
        {
            // X and Y minimums are found independently, so the corner may not be one of the stored
            // points. An empty list leaves both values at the 99999 start value.
            x = 0;
            y = 0;
            double xMin = 99999;
            double yMin = 99999;
            for (var i = 0; i < this.Points.Count; i++)
            {
                if (this.Points[i].X < xMin)
                    xMin = this.Points[i].X;
                if (this.Points[i].Y < yMin)
                    yMin = this.Points[i].Y;
            }
            x = xMin;
            y = yMin;
        }
        /// <summary>
        /// 求曲线的中心位置
        /// </summary>
        /// <param name="x"></param>
        /// <param name="y"></param>
        public void calcCenter(out double x, out double y)
        {
            x = 0;
            y = 0;
            // The result is the bounding-box midpoint, not the average of the points: for (1,2)
            // and (5,8), location (1,2) plus half of size (4,6) gives (3,5).
            this.calcLocation(out x, out y);
            double width, height;
            this.calcSize(out width, out height);
            x += width / 2;
            y += height / 2;
        }

        /// <summary>
        /// 求曲线的宽度和高度
        /// </summary>
        /// <param name="width"></param>
        /// <param name="height"></param>
        public void calcSize(out double width, out double height)
        {
            width = 0;
            height = 0;
            // The start values bracket the range from -99999 to 99999. With no points, the width
            // and height both come out as 99999 - (-99999) = 199998.
            double xMax = -99999;
            double xMin = 99999;
            double yMax = -99999;
            double yMin = 99999;
            for (var i = 0; i < Count; i++)
            {
                if (this.Points[i].X > xMax)
                    xMax = this.Points[i].X;
                if (this.Points[i].X < xMin)
                    xMin = this.Points[i].X;
                if (this.Points[i].Y > yMax)
                    yMax = this.Points[i].Y;
                if (this.Points[i].Y < yMin)
                    yMin = this.Points[i].Y;
            }
            width = Math.Abs(xMax - xMin);
            height = Math.Abs(yMax - yMin);
        }
        public object Clone()
        {
            // The copy keeps name, color, mode, closure and dash style. FillBrush, UsePointColor
            // and TypeOfData start at their defaults, and each copied point keeps only its
            // coordinates.
            Curve2D curve = new Curve2D(this.Name) { Color = this.Color, Mode = this.Mode, IsClose = this.IsClose, PenDashStyle = this.PenDashStyle };
            for (int i = 0; i < this.Count; i++)
            {
                curve.add((Point2D)this.Points[i].Clone());
            }
            return curve;
        }
    }
}
