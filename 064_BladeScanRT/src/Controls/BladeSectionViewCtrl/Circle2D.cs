/*
 * Describes a circle by a Point2D center and a radius, on top of the Feature2D name, color and
 * dash style. Rotation turns the center about the origin, either into a clone or in place, and
 * keeps the radius. Neither rotation changes a null center.
 */
using System;

namespace BladeScanRT.Controls.BladeSectionViewCtrl
{
    /// <summary>
    ///  2维圆
    /// </summary>
    public class Circle2D : Feature2D, ICloneable
    {
        /// <summary>
        ///  中心
        /// </summary>
        public Point2D Center { get; set; }

        /// <summary>
        ///  半径
        /// </summary>
        public double Radius { get; set; }

        public Circle2D() : base()
        {
            Center = null;
            Radius = 0.0;
        }

        /// <summary>
        /// 实例化一个圆
        /// </summary>
        /// <param name="name">名称</param>
        /// <param name="color">颜色</param>
        public Circle2D(string name, System.Drawing.Color color) : base(name, color)
        {
            Center = null;
            Radius = 0.0;
        }

        /// <summary>
        /// 实例化一个圆
        /// </summary>
        /// <param name="name">名称</param>
        /// <param name="center">中心</param>
        /// <param name="radius">半径</param>
        public Circle2D(string name, Point2D center, double radius) : base(name)
        {
            Center = center;
            Radius = radius;
        }

        /// <summary>
        /// 实例化一个未命名的圆
        /// </summary>
        /// <param name="center">中心</param>
        /// <param name="radius">半径</param>
        public Circle2D(Point2D center, double radius)
        {
            Center = center;
            Radius = radius;
        }

        /// <summary>
        ///  绕（0，0）点做角度旋转
        /// </summary>
        /// <param name="angleRadians">旋转的弧度</param>
        /// <param name="circle">产生的新圆</param>
        public void rotate(double angleRadians, out Circle2D circle)
        {
            // Cloning comes first so a null center still yields a full copy with the same name,
            // color, radius and dash style.
            circle = (Circle2D)Clone();
            if (Center == null)
            {
                return;
            }
            // For example center (1,0) rotated by π/2 gives about (0,1); the x part is a tiny
            // non-zero value because cos(π/2) is not exact in floating point.
            var cx = Center.X * Math.Cos(angleRadians) - Center.Y * Math.Sin(angleRadians);
            var cy = Center.X * Math.Sin(angleRadians) + Center.Y * Math.Cos(angleRadians);
            circle.Center = new Point2D(cx, cy);
        }

        /// <summary>
        ///  绕（0，0）点做角度旋转
        /// </summary>
        /// <param name="angleRadians">旋转的弧度</param>
        public void rotate(double angleRadians)
        {
            if (Center == null)
            {
                return;
            }

            // Both results are computed before either is written, since writing X first would feed
            // the new X into the Y formula.
            var cx = Center.X * Math.Cos(angleRadians) - Center.Y * Math.Sin(angleRadians);
            var cy = Center.X * Math.Sin(angleRadians) + Center.Y * Math.Cos(angleRadians);
            // This changes the Point2D object itself, which the constructors store by reference,
            // so every holder of that object sees it move.
            Center.X = cx;
            Center.Y = cy;
        }


        public object Clone()
        {
            return new Circle2D()
            {
                Name = Name,
                Color = Color,
                Center = (Point2D)Center?.Clone(),
                Radius = Radius,
                PenDashStyle = PenDashStyle
            };
        }
    }
}
