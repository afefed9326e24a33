/*
 * Represents a segment between two Point2D ends and derives its midpoint, unit direction and
 * length from them on every read. Rotation turns both ends about the origin, either into a clone
 * or in place, and every derived member, rotation and Clone needs both ends to be non-null.
 */
using System;

namespace BladeScanRT.Controls.BladeSectionViewCtrl
{
    /// <summary>
    ///  2维直线
    /// </summary>
    public class Line2D : Feature2D, ICloneable
    {
        public Line2D() : base()
        {
            StartPoint = null;
            EndPoint = null;
        }

        public Line2D(string name, System.Drawing.Color color) : base(name, color)
        {
            StartPoint = null;
            EndPoint = null;
        }

        public Line2D(string name, System.Drawing.Color color, Point2D startPnt, Point2D endPnt) : base(name, color)
        {
            StartPoint = startPnt;
            EndPoint = endPnt;
        }

        public Line2D(Point2D startPnt, Point2D endPnt)
        {
            StartPoint = startPnt;
            EndPoint = endPnt;
        }

        /// <summary>
        ///  起始点
        /// </summary>
        public Point2D StartPoint { get; set; }

        /// <summary>
        ///  终止点
        /// </summary>
        public Point2D EndPoint { get; set; }

        /// <summary>
        ///  中点
        /// </summary>
        public Point2D Point => new Point2D()
        {
            X = (StartPoint.X + EndPoint.X) / 2.0,
            Y = (StartPoint.Y + EndPoint.Y) / 2.0,
        };

        /// <summary>
        ///  方向 从起点走向终点
        /// </summary>
        public Point2D Vector
        {
            get
            {
                // Direction from start to end scaled to unit length: (0,0) to (3,4) gives (0.6,
                // 0.8); when both ends coincide, normalize divides zero by zero and the components
                // become NaN.
                var vec = new Point2D()
                {
                    X = EndPoint.X - StartPoint.X,
                    Y = EndPoint.Y - StartPoint.Y,
                };
                vec.normalize();
                return vec;
            }
        }

        /// <summary>
        /// Euclidean distance between the ends; (0,0) to (3,4) gives 5.
        /// </summary>
        public double Length => Math.Sqrt(Math.Pow(EndPoint.X - StartPoint.X, 2) + Math.Pow(EndPoint.Y - StartPoint.Y, 2));


        /// <summary>
        ///  绕（0，0）点做角度旋转
        /// </summary>
        /// <param name="angleRadians">旋转的弧度</param>
        /// <param name="line">返回的直线</param>
        public void rotate(double angleRadians, out Line2D line)
        {
            // The clone's copied ends are replaced by new points, so the rotated ends come back
            // black, in circle draw mode, with zero draw radius.
            line = (Line2D)Clone();
            var x1 = StartPoint.X * Math.Cos(angleRadians) - StartPoint.Y * Math.Sin(angleRadians);
            var y1 = StartPoint.X * Math.Sin(angleRadians) + StartPoint.Y * Math.Cos(angleRadians);
            line.StartPoint = new Point2D(x1, y1);

            var x2 = EndPoint.X * Math.Cos(angleRadians) - EndPoint.Y * Math.Sin(angleRadians);
            var y2 = EndPoint.X * Math.Sin(angleRadians) + EndPoint.Y * Math.Cos(angleRadians);
            line.EndPoint = new Point2D(x2, y2);
        }

        /// <summary>
        ///  绕（0，0）点做角度旋转
        /// </summary>
        /// <param name="angleRadians">旋转的弧度</param>
        public void rotate(double angleRadians)
        {
            // New Point2D objects are assigned rather than changing X and Y, so shared end points
            // stay unmoved elsewhere, but the ends lose their name, color and draw settings.
            var x1 = StartPoint.X * Math.Cos(angleRadians) - StartPoint.Y * Math.Sin(angleRadians);
            var y1 = StartPoint.X * Math.Sin(angleRadians) + StartPoint.Y * Math.Cos(angleRadians);
            StartPoint = new Point2D(x1, y1);

            var x2 = EndPoint.X * Math.Cos(angleRadians) - EndPoint.Y * Math.Sin(angleRadians);
            var y2 = EndPoint.X * Math.Sin(angleRadians) + EndPoint.Y * Math.Cos(angleRadians);
            EndPoint = new Point2D(x2, y2);
        }


        public object Clone()
        {
            // Both ends are cloned so rotating the copy in place cannot move this line; Visible is
            // not copied and starts as true.
            return new Line2D()
            {
                Name = Name,
                Color = Color,
                PenDashStyle = PenDashStyle,
                StartPoint = (Point2D)this.StartPoint.Clone(),
                EndPoint = (Point2D)this.EndPoint.Clone(),
            };
        }
    }
}
