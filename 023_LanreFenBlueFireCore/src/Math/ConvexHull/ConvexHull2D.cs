using System;
using System.Collections.Generic;
using System.Linq;

namespace LanreFen.BlueFire.Core.Math.ConvexHull
{
    /// <summary>
    /// This class is an implementation of the Monotone Chain Algorithm for computing the 2D convex hull of a set of 3D points.
    /// </summary>
    public class ConvexHull2D
    {
        /// <summary>
        /// Maps plane-local coordinates to world; its inverse takes world points into the plane's
        /// XY frame.
        /// </summary>
        private readonly Transform _planeCoordinateSystem;

        public ConvexHull2D(Transform planeCoordinateSystem)
        {
            _planeCoordinateSystem = planeCoordinateSystem;
        }

        /// <summary>
        /// Finds the convex hull of a set of 3D points projected onto a plane.
        /// The returned points are in absolute coordinates (in relation to the world XY coordinate system).
        /// </summary>
        /// <param name="points"></param>
        /// <param name="polyLinePoints"></param>
        public void SolveAbsolute(List<Point> points, out List<Point> polyLinePoints)
        {
            var planeInverse = _planeCoordinateSystem.Inverse();

            var semiTransformed = points.Select(point => planeInverse * point); // a point in the plane, but in the XY coordinates system of the plane
            var points2D = semiTransformed.Select(point => new Vector2D(point.X, point.Y)).ToList(); // just removes third coordinate
            // Sorting in place is fine here because points2D is a fresh list.
            var convexHullPoints2D = ComputeConvexHull(points2D, true);
            // Setting Z = 0 puts each hull corner back on the plane before it is mapped to world.
            polyLinePoints = convexHullPoints2D.Select(point2D => _planeCoordinateSystem * new Point(point2D.X, point2D.Y, 0.0D)).ToList();
        }

        public void SolveRelative(List<Point> points, out List<Point> polyLinePoints)
        {
            var planeInverse = _planeCoordinateSystem.Inverse();
            var semiTransformed = points.Select(point => planeInverse * point); // a point in the plane, but in the XY coordinates system of the plane
            var points2D = semiTransformed.Select(point => new Vector2D(point.X, point.Y)).ToList(); // just removes third coordinate
            var convexHullPoints2D = ComputeConvexHull(points2D, true);
            polyLinePoints = convexHullPoints2D.Select(point2D => new Point(point2D.X, point2D.Y, 0.0D)).ToList();
        }

        public void SolveRelative(List<Point> points, out List<Vector2D> polyLinePoints)
        {
            var planeInverse = _planeCoordinateSystem.Inverse();
            var semiTransformed = points.Select(point => planeInverse * point); // a point in the plane, but in the XY coordinates system of the plane
            var points2D = semiTransformed.Select(point => new Vector2D(point.X, point.Y)).ToList(); // just removes third coordinate
            polyLinePoints = ComputeConvexHull(points2D, true);
        }

        public double SolveConvexArea(List<Point> points)
        {
            var planeInverse = _planeCoordinateSystem.Inverse();
            var semiTransformed = points.Select(point => planeInverse * point); // a point in the plane, but in the XY coordinates system of the plane
            var points2D = semiTransformed.Select(point => new Vector2D(point.X, point.Y)).ToList(); // just removes third coordinate
            var polyline2D = ComputeConvexHull(points2D, true);
            // Close the ring so the sum below also covers the edge from the last corner back to
            // the first. Fewer than two input points throw by this point. Example: the unit square
            // (0,0),(1,0),(1,1),(0,1) gives terms 0+1+1+0 = 2, so the area is 1. Abs removes any
            // dependence on corner order.
            polyline2D.Add(polyline2D[0]);

            // area is computed using shoelace formula: https://www.mathopenref.com/coordpolygonarea.html -
            return BfMath.Abs(polyline2D.Take(polyline2D.Count - 1).Select((p, i) => (p.X * polyline2D[i + 1].Y) - (p.Y * polyline2D[i + 1].X)).Sum() / 2f);
        }

        /// <summary>
        /// Returns each hull corner once, with no repeated closing point, starting at the smallest
        /// point by X then Y. One input point yields an empty list, and an empty input throws.
        /// </summary>
        public static List<Vector2D> ComputeConvexHull(List<Vector2D> points, bool sortInPlace = false)
        {
            if (!sortInPlace)
            {
                // NOTE: make a copy of the original points since we don't want them to be sorted.
                points = new List<Vector2D>(points); 
            }

            // sort points by x-coordinate (ties broken by y-coordinate)
            points.Sort((a, b) => a.X == b.X ? a.Y.CompareTo(b.Y) : (a.X > b.X ? 1 : -1));

            var stack = new List<Vector2D>(); // does not imply a Stack in the code.
            // Length of the chain kept at the end of the list. stack.Count can't be used because
            // it also includes the chain at the front.
            var pointsInStack = 0;
            // Length of the chain kept at the front, counting the first point that both chains
            // share.
            var pointsInHull = 0;

            for (var i = points.Count - 1; i >= 0; i--)
            {
                var p = points[i];

                // build upper hull
                while (pointsInStack >= 2)
                {
                    var p2 = stack.Last();
                    var p1 = p2;
                    var p0 = stack[stack.Count - 2];

                    // The comparison is strict, so a zero cross product (a collinear or equal
                    // point) pops and such points are dropped.
                    if ((p1 - p0).CrossP(p - p2) < 0)
                    {
                        break;
                    }

                    stack.RemoveAt(stack.Count - 1);
                    pointsInStack--;
                }

                stack.Add(p);
                pointsInStack++;

                // build lower hull
                while (pointsInHull >= 2)
                {
                    var p2 = stack.First();
                    var p1 = p2;
                    var p0 = stack[1];

                    if ((p1 - p0).CrossP(p - p2) > 0)
                    {
                        break;
                    }

                    stack.RemoveAt(0);
                    pointsInHull--;
                }

                // The first point is already in the list from the append above, so inserting it
                // here would duplicate it.
                if (pointsInHull != 0)
                { 
                    stack.Insert(0, p);
                }

                pointsInHull++;
            }
             
            // The last point was both appended and inserted at the front; drop the end copy.
            stack.RemoveAt(stack.Count - 1);
            return stack.ToList();
        }

    }
}
