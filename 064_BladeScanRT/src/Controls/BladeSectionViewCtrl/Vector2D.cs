using System;

namespace BladeScanRT.Controls.BladeSectionViewCtrl
{
    /// <summary>
    ///  2维矢量
    /// </summary>
    public class Vector2D
    {
        /// <summary>
        ///  长度
        /// </summary>
        public double Length { get { return Math.Sqrt(I * I + J * J); } }

        /// <summary>
        ///  x轴分量
        /// </summary>
        public double I { get; private set; }

        /// <summary>
        ///  y轴分量
        /// </summary>
        public double J { get; private set; }
        
        /// <summary>
        ///  创建一个矢量
        /// </summary>
        /// <param name="ii">x轴分量</param>
        /// <param name="jj">y轴分量</param>
        public Vector2D(double ii, double jj)
        {
            I = ii;
            J = jj;
        }

        /// <summary>
        ///  正交化
        /// </summary>
        /// <returns>返回长度</returns>
        public double normalize()
        {
            // 获取当前长度，用于缩放
            double length = Length;
            // 正交化
            I /= length;
            // A zero-length vector makes both components NaN here; callers must not normalize
            // (0,0).
            J /= length;
            // 返回长度
            return length;
        }

        /// <summary>
        ///  绕（0,0）点做角度旋转
        /// </summary>
        /// <param name="angle">旋转角度</param>
        /// <returns>旋转后的新矢量</returns>
        public Vector2D rotate(double angle)
        {
            // 获取角度的弧度值
            var angle_rad = angle * Math.PI / 180.0;
            // 求旋转后的矢量值
            var x = I * Math.Cos(angle_rad) - J * Math.Sin(angle_rad);
            // Standard counter-clockwise rotation. Example: (1,0) rotated by 90 gives about (0,1),
            // with tiny rounding instead of an exact 0.
            var y = I * Math.Sin(angle_rad) + J * Math.Cos(angle_rad);
            // 创建新的矢量
            return new Vector2D(x, y);
        }
    }
}
