/*
 * Models a straight segment between two Point2D ends. Its midpoint, unit direction and length are
 * computed as new values on each read rather than cached. Point2D.projectTo uses StartPoint and
 * Vector to drop points onto the line, and Clone duplicates both ends.
 */
using System;

namespace BladeScanRT.Controls.BladeNominalsSectionViewCtrl
{
    public class Line2D : Feature2D, ICloneable
    {
        public Line2D()
        {
        }
        public Line2D(string name, System.Drawing.Color color) : base(name, color)
        {
        }
        public Line2D(string name, System.Drawing.Color color, Point2D startPnt, Point2D endPnt) : base(name, color)
        {
            this.StartPoint = startPnt;
            this.EndPoint = endPnt;
        }
        public Line2D(Point2D startPnt, Point2D endPnt)
        {
            this.StartPoint = startPnt;
            this.EndPoint = endPnt;
        }

        /// <summary>
        /// 起点
        /// </summary>
        public Point2D StartPoint { get; set; }
        /// <summary>
        /// 终点
        /// </summary>
        public Point2D EndPoint { get; set; }
        /// <summary>
        /// 直线上的中心点
        /// </summary>
        public Point2D Point
        {
            get
            {
                Point2D point = new Point2D()
                {
                    X = (this.StartPoint.X + this.EndPoint.X) / 2,
                    Y = (this.StartPoint.Y + this.EndPoint.Y) / 2
                };
                return point;
            }
        }
        /// <summary>
        /// 直线的归一化方向矢量
        /// </summary>
        public Point2D Vector
        {
            get
            {
                // The direction runs from start to end. When both ends coincide, the length is
                // zero and normalize yields NaN components.
                Point2D vec = new Point2D()
                {
                    X = this.EndPoint.X - this.StartPoint.X,
                    Y = EndPoint.Y - this.StartPoint.Y
                };
                vec.normalize();
                return vec;
            }
        }
        /// <summary>
        /// 线段的长度
        /// </summary>
        public double Length
        {
            get
            {
                // This is the Euclidean distance; for (0,0) to (3,4) it is sqrt(9 + 16) = 5.
                double a = Math.Pow(this.EndPoint.X - this.StartPoint.X, 2);
                double b = Math.Pow(this.EndPoint.Y - this.StartPoint.Y, 2);
                return Math.Sqrt(a + b);
            }
        }
        public object Clone()
        {
            // Both ends go through Point2D.Clone, so the copy keeps only their coordinates, and a
            // null end throws. TypeOfData is left at its default.
            Line2D line = new Line2D()
            {
                Name = Name,
                Color = Color,
                PenDashStyle = PenDashStyle,
                StartPoint = (Point2D)StartPoint.Clone(),
                EndPoint = (Point2D)EndPoint.Clone()
            };
            return line;
        }
    }
}
