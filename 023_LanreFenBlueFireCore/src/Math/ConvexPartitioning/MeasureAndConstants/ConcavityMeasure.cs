/*
 * Measures a set of points by the volume of its convex hull. The first overload collects the three
 * corner points of each listed triangle and passes them to the second overload. The second
 * overload builds the hull and returns its points through the out parameter. When the hull cannot
 * be built, the volume is NaN or an exception is thrown, the result is 0 and the out list is the
 * input points themselves.
 */
using System.Collections.Generic;
using System.Linq;
using System.Runtime.CompilerServices;
using LanreFen.BlueFire.Core.Math.ConvexHull;
using LanreFen.BlueFire.Core.Math.Meshing;

namespace LanreFen.BlueFire.Core.Math.ConvexPartitioning.MeasureAndConstants
{
    internal class ConcavityMeasure
    {
        [MethodImpl(MethodImplOptions.AggressiveInlining)]
        public static double MeasureConcavity(List<int> surfaceTrianglesIdxs, List<int> faceIndices, List<Point> allPoints, out List<Point> convexHullPoints)
        {
            var allTrianglesPoints = new List<Point>();
            for (var i = 0; i < surfaceTrianglesIdxs.Count; i++)
            {
                // faceIndices holds three point indices per triangle, so triangle t occupies
                // entries 3t to 3t + 2; triangle 4, for example, reads entries 12, 13 and 14.
                var baseIdSurfaceTriangle = 3 * surfaceTrianglesIdxs[i];
                var p1Idx = faceIndices[baseIdSurfaceTriangle];
                var p2Idx = faceIndices[baseIdSurfaceTriangle + 1];
                var p3Idx = faceIndices[baseIdSurfaceTriangle + 2];
                allTrianglesPoints.Add(allPoints[p1Idx]);
                allTrianglesPoints.Add(allPoints[p2Idx]);
                allTrianglesPoints.Add(allPoints[p3Idx]);
            }

            return MeasureConcavity(allTrianglesPoints, out convexHullPoints);
        }

        [MethodImpl(MethodImplOptions.AggressiveInlining)]
        public static double MeasureConcavity(List<Point> points, out List<Point> convexHullPoints)
        {
            // Set before the try so the out parameter is assigned on every early return and inside
            // the catch.
            convexHullPoints = points;

            try
            {
                if (!ConvexHull.ConvexHull.Create(points, out var convexHull, 1e-10))
                {
                    return 0;
                }

                convexHullPoints = convexHull.Points.ToList();
                var convexHullVolume = convexHull.ComputeVolume();
                // A NaN volume is reported as 0, the same as a hull that could not be built.
                return double.IsNaN(convexHullVolume) ? 0.0 : convexHullVolume;
            }
            catch
            {
                return 0.0;
            }
        }
    }
}
