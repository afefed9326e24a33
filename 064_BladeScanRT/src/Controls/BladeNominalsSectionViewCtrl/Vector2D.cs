using System;

namespace BladeScanRT.Controls.BladeNominalsSectionViewCtrl
{
    public class Vector2D
    {
        /// <summary>
        /// X方向
        /// </summary>
        public double I { get; private set; }
        /// <summary>
        /// Y方向
        /// </summary>
        public double J { get; private set; }
        /// <summary>
        /// 向量大小
        /// </summary>
        public double Length { get { return Math.Sqrt(I * I + J * J); } }


        /// <summary>
        /// 空构造函数  默认(0, 0)
        /// </summary>
        public Vector2D()
        {
            I = 0;
            J = 0;
        }

        /// <summary>
        /// 构造函数  Vector2D vec=new Vector2D(1,0);
        /// </summary>
        public Vector2D(double ii, double jj)
        {
            I = ii;
            J = jj;
        }

        /// <summary>
        /// 将向量归一化
        /// </summary>
        /// <returns> </returns>
        public double normalize()
        {
            // This scales the vector to unit length in place and returns the length it had before.
            // For example, (3,4) becomes (0.6,0.8) and the call returns 5.
            double length = this.Length;
            this.I /= length;
            this.J /= length;
            return length;
        }
        /// <summary>
        /// 向量按顺时针旋转角度
        /// </summary>
        /// <param name=" angle">角度制表示的旋转角度</param>
        /// <returns></returns>
        public Vector2D rotate(double angle)
        {
            // The angle is given in degrees and converted to radians. The result is a new vector
            // and this one is unchanged. For example, (1,0) with an angle of 90 gives about (0,1).
            double radAngle = angle * Math.PI / 180;
            double rx = this.I * Math.Cos(radAngle) - this.J * Math.Sin(radAngle);
            double ry = this.I * Math.Sin(radAngle) + this.J * Math.Cos(radAngle);
            return new Vector2D(rx, ry);
        }
    }
}
