using BladeScanRT.DataModels;
using System;
using System.Drawing;

namespace BladeScanRT.Controls.BladeSectionViewCtrl
{
    /// <summary>
    ///  2D点
    /// </summary>
    public class Point2D : ICloneable
    {
        /// <summary>
        ///  实例化一个未命名的黑色的（0，0）点
        /// </summary>
        public Point2D()
        {
            Name = "";
            Color = Color.Black;
            X = 0.0;
            Y = 0.0;
            DrawRadius = 0.0;
            DrawMode = PointDrawMode.Circle;
            Visible = true;
        }

        /// <summary>
        ///  实例化一个点
        /// </summary>
        /// <param name="name">名称</param>
        /// <param name="color">颜色</param>
        public Point2D(string name, Color color)
        {
            Name = name;
            Color = color;
            X = 0.0;
            Y = 0.0;
            DrawRadius = 0.0;
            DrawMode = PointDrawMode.Circle;
            Visible = true;
        }

        /// <summary>
        ///  实例化一个未命名的黑色的(x,y)点
        /// </summary>
        /// <param name="x">x值</param>
        /// <param name="y">y值</param>
        public Point2D(double x, double y)
        {
            Name = "";
            Color = Color.Black;
            X = x;
            Y = y;
            DrawRadius = 0.0;
            DrawMode = PointDrawMode.Circle;
            Visible = true;
        }

        /// <summary>
        ///  实例化一个点
        /// </summary>
        /// <param name="name">名称</param>
        /// <param name="color">颜色</param>
        /// <param name="x">x值</param>
        /// <param name="y">y值</param>
        public Point2D(string name, Color color, double x, double y)
        {
            Name = name;
            Color = color;
            X = x;
            Y = y;
            DrawRadius = 0.0;
            DrawMode = PointDrawMode.Circle;
            Visible = true;
        }

        /// <summary>
        ///  名称
        /// </summary>
        public string Name { get; set; }

        /// <summary>
        ///  颜色
        /// </summary>
        public Color Color { get; set; }

        /// <summary>
        ///  x值
        /// </summary>
        public double X { get; set; }

        /// <summary>
        ///  y值
        /// </summary>
        public double Y { get; set; }

        /// <summary>
        ///  绘制样式
        /// </summary>
        public PointDrawMode DrawMode { get; set; }

        /// <summary>
        ///  绘制半径
        /// </summary>
        public double DrawRadius { get; set; }

        /// <summary>
        /// 是否可见
        /// </summary>
        public bool Visible { get; set; }

        /// <summary>
        ///  备注标记
        /// </summary>
        public object Tag { get; set; }

        /// <summary>
        ///  当前点距离指定点的距离
        /// </summary>
        /// <param name="point">指定点</param>
        /// <returns></returns>
        public double distanceTo(Point2D point)
        {
            return Math.Sqrt((point.X - X) * (point.X - X) + (point.Y - Y) * (point.Y - Y));
        }

        /// <summary>
        ///  当前点距离曲线的距离
        /// </summary>
        /// <param name="curve">指定的曲线</param>
        /// <returns></returns>
        public double distanceTo(Curve2D curve)
        {
            // 99999 is the starting minimum, so an empty curve, or one whose points are all
            // farther than this, reports 99999.
            var dist = 99999.0;
            foreach (var point in curve.Points)
            {
                var tmp = distanceTo(point);
                if (tmp < dist)
                {
                    dist = tmp;
                }
            }

            return dist;
        }

        /// <summary>
        ///  当前点到圆的距离
        /// </summary>
        /// <param name="circle">指定的圆</param>
        /// <returns></returns>
        public double distanceTo(Circle2D circle)
        {
            // Distance to the circle outline, not the disc: a point at the centre of a radius-5
            // circle is 5 away.
            return Math.Abs(distanceTo(circle.Center) - circle.Radius);
        }

        /// <summary>
        ///  当前点到线的距离
        /// </summary>
        /// <param name="line">指定的直线</param>
        /// <returns></returns>
        public double distanceTo(Line2D line)
        {
            // Distance to the infinite line through the two points, since the projection is not
            // clamped to the segment.
            var point = projectTo(line);
            return distanceTo(point);
        }

        /// <summary>
        ///  绕（0，0）点旋转
        /// </summary>
        /// <param name="angleRadians"> 旋转弧度值</param>
        /// <param name="point">返回的点</param>
        public void rotate(double angleRadians, out Point2D point)
        {
            // The clone keeps colour and draw settings, but Name, Visible and Tag are not copied
            // into the new point.
            point = (Point2D)Clone();
            point.X = X * Math.Cos(angleRadians) - Y * Math.Sin(angleRadians);
            // Unlike Vector2D.rotate, this angle is in radians.
            point.Y = X * Math.Sin(angleRadians) + Y * Math.Cos(angleRadians);
        }

        /// <summary>
        ///  绕（0，0）点旋转
        /// </summary>
        /// <param name="angleRadians">旋转弧度值</param>
        public void rotate(double angleRadians)
        {
            var cx = X * Math.Cos(angleRadians) - Y * Math.Sin(angleRadians);
            var cy = X * Math.Sin(angleRadians) + Y * Math.Cos(angleRadians);
            X = cx;
            Y = cy;
        }

        /// <summary>
        ///  绕（0，0）点旋转（在XY平面），不改变自己
        /// </summary>
        /// <param name="angleRadians">弧度值</param>
        /// <param name="point">返回的点</param>
        public void rotateXyPlane(double angleRadians, out Point2D point)
        {
            point = (Point2D)Clone();
            // This divides by cos, which stretches the point rather than turning it: at 60 degrees
            // both coordinates double. Near 90 degrees cos is close to zero and the values blow
            // up.
            var cx = X / Math.Cos(angleRadians);
            var cy = Y / Math.Cos(angleRadians);
            point.X = cx;
            point.Y = cy;
        }

        /// <summary>
        ///  绕（0，0）点旋转（在XY平面），改变自己
        /// </summary>
        /// <param name="angleDegrees">角度值</param>
        public void rotateXyPlane(double angleDegrees)
        {
            // The constant is pi/180, so this overload takes degrees while the out overload takes
            // radians.
            var angleRadians = angleDegrees * 0.0174532925199433;
            var cx = X / Math.Cos(angleRadians);
            var cy = Y / Math.Cos(angleRadians);
            X = cx;
            Y = cy;
        }

        /// <summary>
        ///  当前点和指定点的内积 = x1*x2 + y1*y2
        /// </summary>
        /// <param name="point">指定点</param>
        /// <returns></returns>
        public double dot(Point2D point)
        {
            // The dot product. Example: (1,2) and (3,4) give 11.
            return X * point.X + Y * point.Y;
        }

        /// <summary>
        ///  当前点沿着向量vec移动distance后的点
        /// </summary>
        /// <param name="vec">向量</param>
        /// <param name="distance">距离</param>
        /// <returns></returns>
        public Point2D moveAlong(Point2D vec, double distance)
        {
            var point = new Point2D(X, Y);
            // The caller's vec is normalized in place, so the argument is modified as a side
            // effect.
            vec.normalize();
            point.X = point.X + distance * vec.X;
            point.Y = point.Y + distance * vec.Y;
            return point;
        }

        /// <summary>
        ///  当前点投影到直线上后的点
        /// </summary>
        /// <param name="line">指定的直线</param>
        /// <returns></returns>
        public Point2D projectTo(Line2D line)
        {
            // 直线起点指向当前点的向量
            var vec = new Point2D(X - line.StartPoint.X, Y - line.StartPoint.Y);
            // 计算向量的长度
            double length = vec.normalize();
            // 获取直线的方向
            var vec_dir = line.Vector;

            // 两个向量的内积
            var angle = vec.dot(vec_dir);

            // 获取距离
            length = length * angle;

            // 当前点沿着向量vec移动distance后的点
            return line.StartPoint.moveAlong(vec_dir, length);
        }

        /// <summary>
        ///  判断当前点是否在曲线线上，用于点击顶点的判断
        /// </summary>
        /// <param name="curve">指定的曲线</param>
        /// <param name="tol">理论点和当前点的偏差距离</param>
        /// <returns></returns>
        public bool isClosestTo(Curve2D curve, double tol)
        {
            // The tolerance is strict, so a distance exactly equal to tol does not count as a hit.
            return distanceTo(curve) < tol;
        }

        /// <summary>
        ///  判断当前点是否在圆线上，用于点击顶点的判断
        /// </summary>
        /// <param name="circle">指定的圆</param>
        /// <param name="tol">理论点和当前点的偏差距离</param>
        /// <returns></returns>
        public bool isClosestTo(Circle2D circle, double tol)
        {
            return distanceTo(circle) < tol;
        }

        /// <summary>
        ///  判断当前点是否在线上，用于点击线的判断
        /// </summary>
        /// <param name="line">指定的直线</param>
        /// <param name="tol">理论点和当前点的偏差距离</param>
        /// <returns></returns>
        public bool isClosestTo(Line2D line, double tol)
        {
            // Beyond either end of the segment only the nearer end point counts.
            if (projectTo(line).distanceTo(line.Point) > line.Length / 2)
            {
                return Math.Min(distanceTo(line.StartPoint), distanceTo(line.EndPoint)) < tol;
            }
            return distanceTo(line) < tol;
        }

        /// <summary>
        ///  判断当前点是否在指定的点上
        /// </summary>
        /// <param name="point">指定的点</param>
        /// <param name="tol">偏差距离</param>
        /// <returns></returns>
        public bool isClosestTo(Point2D point, double tol)
        {
            return distanceTo(point) < tol;
        }

        /// <summary>
        /// 正交化自己
        /// </summary>
        /// <returns></returns>
        public double normalize()
        {
            // A zero vector divides 0 by 0 and gives NaN in both coordinates.
            var clen = Math.Sqrt((X * X) + (Y * Y));
            X = X / clen;
            Y = Y / clen;
            return clen;
        }

        /// <summary>
        ///  查找曲线上距离当前点最近的位置
        /// </summary>
        /// <param name="curve"></param>
        /// <returns></returns>
        public int findClosestPoint(Curve2D curve)
        {
            // Returns -1 when the curve is empty, or when no point is closer than 99999; check for
            // it before indexing.
            var dist = 99999.0;
            var min_index = -1;
            for (int i = 0; i < curve.Points.Count; i++)
            {
                var tmp = distanceTo(curve.Points[i]);
                if (tmp < dist)
                {
                    dist = tmp;
                    min_index = i;
                }
            }
            return min_index;
        }

        /// <summary>
        /// The copy leaves out Name, Visible and Tag; these are reset to the constructor defaults.
        /// </summary>
        public object Clone()
        {
            return new Point2D(X, Y)
            {
                DrawMode = DrawMode,
                DrawRadius = DrawRadius,
                Color = Color,
            };
        }
    }
}
