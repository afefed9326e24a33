/*
 * Serializable 3D point with an extra ER value that distance ignores.
 */
using System;

namespace CalFileCreator.Models
{
    [Serializable]
    public class Point
    {
        public double X { get; set; }
        public double Y { get; set; }
        public double Z { get; set; }
        public double ER { get; set; }

        /// <summary>
        /// Euclidean over X, Y and Z only: (0,0,0) to (3,4,0) gives sqrt(9+16+0) = 5.
        /// </summary>
        public double DistanceTo(Point targetPoint)
        {
            return Math.Sqrt(Math.Pow(this.X - targetPoint.X, 2) + Math.Pow(this.Y - targetPoint.Y, 2) + Math.Pow(this.Z - targetPoint.Z, 2));
        }

        public Point()
        {
        }
        /// <summary>
        /// Parses with the current culture; ER stays 0.
        /// </summary>
        public Point(string xStr, string yStr, string zStr)
        {
            this.X = double.Parse(xStr);
            this.Y = double.Parse(yStr);
            this.Z = double.Parse(zStr);
        }
    }
}
