/*
 * Holds a polyline or closed outline as an ordered list of Point2D, with fill and drawing-mode
 * settings. Its bounding-box values come from linear scans of Points: calcLocation finds the
 * minimum corner, calcSize the extents, and calcCenter combines both, while Width and Height rerun
 * calcSize on every read. The rotate and rotateXyPlane pairs either transform the existing point
 * objects in place or work on a Clone and swap in a new point list, leaving this curve untouched.
 */
using System;
using System.Collections.Generic;

namespace BladeScanRT.Controls.BladeSectionViewCtrl
{
    public class Curve2D : Feature2D, ICloneable
    {
        public Curve2D() : base()
        {
            // Each constructor starts with an empty list, so Points is not null unless a caller
            // assigns null through the public setter.
            Points = new List<Point2D>();
            IsClose = false;
            Mode = DrawMode.Point;
            FillBrush = System.Drawing.Brushes.Transparent;
        }

        public Curve2D(string name) : base(name)
        {
            Points = new List<Point2D>();
            IsClose = false;
            Mode = DrawMode.Point;
            FillBrush = System.Drawing.Brushes.Transparent;
        }

        public Curve2D(string name, System.Drawing.Color color) : base(name, color)
        {
            Points = new List<Point2D>();
            IsClose = false;
            Mode = DrawMode.Point;
            FillBrush = System.Drawing.Brushes.Transparent;
        }

        /// <summary>
        /// 点列
        /// </summary>
        public List<Point2D> Points { get; set; }

        /// <summary>
        ///  是否成闭合曲线，首尾相连
        /// </summary>
        public bool IsClose { get; set; }

        /// <summary>
        ///  绘制模式
        /// </summary>
        public DrawMode Mode { get; set; }

        /// <summary>
        ///  填充
        /// </summary>
        public System.Drawing.Brush FillBrush { get; set; }

        #region 属性
        /// <summary>
        ///  曲线的宽度
        /// </summary>
        public double Width
        {
            get
            {
                // Each read scans every point again; call calcSize once when both width and height
                // are needed.
                calcSize(out var width, out var height);
                return width;
            }
        }

        /// <summary>
        ///  曲线的高度
        /// </summary>
        public double Height
        {
            get
            {
                calcSize(out var width, out var height);
                return height;
            }
        }

        /// <summary>
        ///  获取点的数量
        /// </summary>
        public int Count => Points.Count;
        #endregion

        #region 方法

        /// <summary>
        ///  增加一个点
        /// </summary>
        /// <param name="point"></param>
        public void add(Point2D point)
        {
            Points.Add(point);
        }
        
        /// <summary>
        ///  获取左上角的点
        /// </summary>
        /// <param name="x">左上角的X坐标</param>
        /// <param name="y">左上角的Y坐标</param>
        public void calcLocation(out double x, out double y)
        {
            // The scan starts from 99999, so an empty curve returns (99999, 99999), and a
            // coordinate only counts when it is smaller than that; points (3,7) and (5,2) give
            // (3,2).
            var xTmp = 99999.0;
            var yTmp = 99999.0;

            foreach (var point in Points)
            {
                if (point.X < xTmp)
                {
                    xTmp = point.X;
                }

                if (point.Y < yTmp)
                {
                    yTmp = point.Y;
                }
            }

            x = xTmp;
            y = yTmp;
        }

        /// <summary>
        ///  计算曲线的中心坐标
        /// </summary>
        /// <param name="x">中心坐标的X值</param>
        /// <param name="y">中心坐标的Y值</param>
        public void calcCenter(out double x, out double y)
        {
            // Center of the bounding box: points (1,2) and (5,8) give location (1,2), size (4,6)
            // and center (3,5).
            calcLocation(out var x1, out var y1);
            calcSize(out var width, out var height);
            x = x1 + width / 2.0;
            y = y1 + height / 2.0;
        }

        /// <summary>
        ///  计算曲线的宽度和高度
        /// </summary>
        /// <param name="width">返回的宽度</param>
        /// <param name="height">返回的高度</param>
        public void calcSize(out double width, out double height)
        {
            // Max and min start at -99999 and 99999, so with no points both width and height come
            // out as 199998.
            var width1 = -99999.0;
            var width2 = 99999.0;
            var height1 = -99999.0;
            var height2 = 99999.0;

            for (int i = 0; i < Count; i++)
            {
                if (Points[i].X > width1)
                {
                    width1 = Points[i].X;
                }

                if (Points[i].X < width2)
                {
                    width2 = Points[i].X;
                }

                if (Points[i].Y > height1)
                {
                    height1 = Points[i].Y;
                }

                if (Points[i].Y < height2)
                {
                    height2 = Points[i].Y;
                }
            }

            // Once any point is scanned the max is at least the min, so Abs only changes the
            // result in the empty case.
            width = Math.Abs(width1 - width2);
            height = Math.Abs(height1 - height2);
        }

        /// <summary>
        ///  绕(0,0)旋转
        /// </summary>
        /// <param name="angle">角度</param>
        /// <param name="curve">返回的曲线</param>
        public void rotate(double angle, out Curve2D curve)
        {
            // The clone's deep-copied points are replaced right after by rotated copies;
            // Point2D.rotate treats angle as radians.
            curve = (Curve2D)Clone();
            var newpoints = new List<Point2D>();
            foreach (var point in Points)
            {
                point.rotate(angle, out var point2);
                newpoints.Add(point2);
            }

            curve.Points = newpoints;
        }

        /// <summary>
        ///  绕(0,0)旋转
        /// </summary>
        /// <param name="angle">角度</param>
        public void rotate(double angle)
        {
            // Mutates the existing Point2D objects, so any other list or feature holding them sees
            // the rotation too.
            foreach (var point in Points)
            {
                point.rotate(angle);
            }
        }

        /// <summary>
        ///  绕(0,0)XY平面上旋转
        /// </summary>
        /// <param name="angleRadians">弧度值</param>
        /// <param name="curve">返回的曲线</param>
        public void rotateXyPlane(double angleRadians, out Curve2D curve)
        {
            // Point2D.rotateXyPlane does not turn points: it divides X and Y by cos(angle), so an
            // angle of π/3 doubles every coordinate.
            curve = (Curve2D)Clone();
            var newpoints = new List<Point2D>();
            foreach (var point in Points)
            {
                point.rotateXyPlane(angleRadians, out var point2);
                newpoints.Add(point2);
            }

            curve.Points = newpoints;
        }

        /// <summary>
        ///  绕(0,0)XY平面上旋转
        /// </summary>
        /// <param name="angleRadians">弧度值</param>
        public void rotateXyPlane(double angleRadians)
        {
            foreach (var point in Points)
            {
                // The in-place Point2D overload reads its argument as degrees and converts it to
                // radians before dividing by the cosine.
                point.rotateXyPlane(angleRadians);
            }
        }

        #endregion

        #region 克隆
        public object Clone()
        {
            // Name, Color, Mode, IsClose and PenDashStyle carry over and every point is cloned;
            // FillBrush comes back transparent from the constructor and Visible starts as true.
            var result = new Curve2D(Name)
            {
                Color = Color,
                Mode = Mode,
                IsClose = IsClose,
                PenDashStyle = PenDashStyle
            };
            for (int i = 0; i < Count; i++)
            {
                result.add((Point2D)Points[i].Clone());
            }
            return result;
        }
        #endregion


    }
}
