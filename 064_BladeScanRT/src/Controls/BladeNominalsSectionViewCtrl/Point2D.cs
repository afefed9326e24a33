/*
 * Serves both as a drawable point (with name, color, draw mode, selection and hover flags) and as
 * a plain 2D vector for the geometry in Line2D and Curve2D. The distanceTo overloads measure to a
 * point, to a curve's nearest vertex, to a circle's rim and, through projectTo, to a line. Each
 * isClostTo overload compares one of these distances strictly against a tolerance. normalize
 * rescales the point in place, and moveAlong and projectTo rely on it for direction math.
 */
using System;

namespace BladeScanRT.Controls.BladeNominalsSectionViewCtrl
{
    public class Point2D : ICloneable
    {
        public double X { get; set; }
        public double Y { get; set; }
        /// <summary>
        /// 记录绘图半径
        /// </summary>
        public double DrawRadius { get; set; }
        public string Name { get; set; } = "";
        public System.Drawing.Color Color { get; set; } = System.Drawing.Color.Black;
        /// <summary>
        /// 指定点的绘图模式
        /// </summary>
        public PointDrawMode DrawMode { get; set; } = PointDrawMode.Circle;
        /// <summary>
        /// 指定点所对应的测量程序
        /// </summary>
        public object Tag { get; set; }
        public bool Selected { get; set; }
        public bool HoveringOn { get; set; }

        public Point2D()
        {

        }
        public Point2D(string name, System.Drawing.Color color)
        {
            this.Name = name;
            this.Color = color;
        }

        public Point2D(double x, double y)
        {
            X = x;
            Y = y;
        }
        public Point2D(string name, System.Drawing.Color color, double x, double y)
        {
            this.Name = name;
            this.Color = color;
            X = x;
            Y = y;
        }
        /// <summary>
        /// 计算该点到某点的距离
        /// </summary>
        /// <param name="point"></param>
        /// <returns></returns>
        public double distanceTo(Point2D point)
        {
            return Math.Sqrt((point.X - X) * (point.X - X) + (point.Y - Y) * (point.Y - Y));
        }
        /// <summary>
        /// 用点到曲线上所有点的最小值表示点和曲线的距离
        /// </summary>
        /// <param name="point"></param>
        /// <param name="curve"></param>
        /// <returns></returns>
        public double distanceTo(Curve2D curve)
        {
            // Only vertices count, not the segments between them. An empty curve returns the 99999
            // start value.
            double minDistance = 99999;
            foreach (var item in curve.Points)
            {
                double distance = this.distanceTo(item);
                if (distance < minDistance)
                    minDistance = distance;
            }
            return minDistance;
        }
        /// <summary>
        /// 点到圆的距离
        /// </summary>
        /// <param name="point"></param>
        /// <param name="circle"></param>
        /// <returns></returns>
        public double distanceTo(Circle2D circle)
        {
            // The result is zero on the rim and equals the radius at the center: center (0,0),
            // radius 5 and point (3,0) give |3 - 5| = 2.
            return Math.Abs(this.distanceTo(circle.Center) - circle.Radius);
        }
        public double distanceTo(Line2D line)
        {
            // The projection is onto the infinite line, so the nearest point can lie beyond either
            // end of the segment.
            var intersection = this.projectTo(line);
            return this.distanceTo(intersection);
        }
        /// <summary>
        /// 判断点是否在矩形框内
        /// </summary>
        /// <param name="x"></param>
        /// <param name="y"></param>
        /// <param name="width"></param>
        /// <param name="height"></param>
        /// <returns></returns>
        public bool locatedInRectangle(double x, double y, double width, double height)
        {
            // y is treated as the top edge, with Y growing upward, and all four edges are
            // excluded. With x=0, y=10, width 5 and height 4, point (2,8) is inside and (2,10) is
            // not.
            if (X > x && X < x + width && Y < y && Y > y - height)
                return true;
            else
                return false;
        }
        public double dot(Point2D point)
        {
            return X * point.X + Y * point.Y;
        }
        public Point2D moveAlong(Point2D vec, double distance)
        {
            Point2D tmp = new Point2D(this.X, this.Y);
            // This normalizes the caller's vec itself, so it is left at unit length after the
            // call; the returned point is new.
            vec.normalize();
            tmp.X += distance * vec.X;
            tmp.Y += distance * vec.Y;
            return tmp;
        }
        /// <summary>
        /// 把点投影到直线上
        /// </summary>
        /// <param name="line"></param>
        /// <returns></returns>
        public Point2D projectTo(Line2D line)
        {
            // The offset from the start is split into its length and unit direction, and their
            // product with the line's unit vector gives the signed distance along the line. For
            // line (0,0)-(4,0) and point (1,3): length sqrt(10), dot 1/sqrt(10), distance 1,
            // result (1,0). A point equal to StartPoint gives a zero offset and NaN.
            Point2D newPoint = new Point2D(this.X - line.StartPoint.X, this.Y - line.StartPoint.Y);
            double distance = newPoint.normalize();
            Point2D vec = line.Vector;
            double tmp = newPoint.dot(vec);
            distance = distance * tmp;
            return line.StartPoint.moveAlong(vec, distance);
        }
        /// <summary>
        /// 判断该点到某线的距离小于某个误差范围 
        /// </summary>
        /// <param name="point"></param>
        /// <param name="curve"></param>
        /// <param name="tol"></param>
        /// <returns></returns>
        public bool isClostTo(Curve2D curve, double tol)
        {
            return this.distanceTo(curve) < tol;
        }

        public bool isClostTo(Circle2D circle, double tol)
        {
            return this.distanceTo(circle) < tol;
        }
        public bool isClostTo(Line2D line, double tol)
        {
            return this.distanceTo(line) < tol;
        }

        public bool isClostTo(Point2D point, double tol)
        {
            return this.distanceTo(point) < tol;
        }

        /// <summary>
        /// 把向量归一化
        /// </summary>
        /// <returns> </returns>
        public double normalize()
        {
            // Returns the length before scaling. A zero vector divides by zero and becomes NaN.
            double length = Math.Sqrt(X * X + Y * Y);
            this.X /= length;
            this.Y /= length;
            return length;
        }
        /// <summary>
        /// 找到一条曲线上离这个点距离最近的点
        /// </summary>
        /// <param name="point"></param>
        /// <param name="points"></param>
        /// <returns>返回这个点的index</returns>
        public int findClosestPoint(Curve2D curve)
        {
            // Returns -1 for an empty curve. Because the comparison is strict, ties keep the
            // earliest index.
            double minDis = 99999;
            int index = -1;
            for (int i = 0; i < curve.Points.Count; i++)
            {
                double distance = this.distanceTo(curve.Points[i]);
                if (distance < minDis)
                {
                    minDis = distance;
                    index = i;
                }
            }
            return index;
        }

        public object Clone()
        {
            // Only X and Y are copied; name, color, draw mode, tag and flags start at their
            // defaults.
            Point2D pnt = new Point2D(this.X, this.Y);
            return pnt;
        }
    }
}
