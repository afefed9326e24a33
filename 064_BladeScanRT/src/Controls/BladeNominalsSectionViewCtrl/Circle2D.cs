/*
 * Holds a circle given by a center point and a radius. It also carries the name, color and dash
 * style it inherits from Feature2D, and it can make an independent copy of itself.
 */
using System;
using System.Drawing;
using System.Runtime.CompilerServices;

namespace BladeScanRT.Controls.BladeNominalsSectionViewCtrl
{
    /// <summary>
    /// 用户可以定义的圆
    /// </summary>
    public class Circle2D : Feature2D, ICloneable
    {
        public Point2D Center { get; set; }
        public double Radius { get; set; }

        public Circle2D()
        {

        }

        public Circle2D(string name, System.Drawing.Color color) : base(name, color)
        {

        }

        public Circle2D(string name, Point2D center, double radius) : base(name)
        {
            Center = center;
            Radius = radius;
        }

        public Circle2D(Point2D center, double radius)
        {
            Center = center;
            Radius = radius;
        }

        /// <summary>
        /// The center is copied through Point2D.Clone, so the copy keeps only its coordinates.
        /// Center must be set before calling this, because the parameterless and (name, color)
        /// constructors leave it null, and a null Center throws here.
        /// </summary>
        public object Clone()
        {
            Circle2D circle = new Circle2D()
            {
                Name = Name,
                Color = Color,
                Center = (Point2D)Center.Clone(),
                Radius = Radius,
                PenDashStyle = PenDashStyle,
            };
            return circle;
        }
    }
}
