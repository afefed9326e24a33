/*
 * Holds one mutable mesh point together with the triangles that touch it, and moves the point by a
 * given distance along the area-weighted mean of those triangles' normals.
 */
using System.Collections.Generic;

namespace LanreFen.BlueFire.Core.Math.Meshing.Inflation
{
    internal class InflationNode
    {
        public readonly List<InflationTriangle> Adjacents = new List<InflationTriangle>();

        public InflationNode(Point point)
        {
            Point = point;
        }

        /// <summary>
        ///   Gets the point.
        /// </summary>
        public Point Point { get; private set; }

        public void Inflate(double inflationValue)
        {
            var dir = Vector.Zero;
            var totalArea = 0.0;
            foreach (var triangle in Adjacents)
            {
                dir += triangle.Normal * triangle.Area;
                totalArea += triangle.Area;

            }
            // Example: a triangle of area 1 with normal +Z and one of area 3 with normal +X give
            // (3,0,1)/4, so the larger face dominates the direction; ToNormal then drops the
            // length, so the move is exactly inflationValue.
            dir /= totalArea;

            Point += dir.ToNormal() * inflationValue;
        }
    }
}
