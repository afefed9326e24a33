using System;
using System.Collections.Generic;
using System.Linq;

namespace LanreFen.BlueFire.Core.Math.Primitives
{
    /// <summary>
    ///   Static factory that supports intersection algorithms for freeform shapes.
    /// </summary>
    public static class PrimitiveOperator
    {
        /// <summary>
        ///   Returns if box edges are orthogonal. Used to validate assumptions in intersection algorithms.
        /// </summary>
        /// <param name="boxEdge1">One edge vector of the box originating on its corner.</param>
        /// <param name="boxEdge2">Another edge vector of the box originating on its corner.</param>
        /// <param name="boxEdge3">Last edge vector of the box originating on its corner.</param>
        /// <returns>True if all the edges are orthogonal.</returns>
        public static bool BoxEdgesAreOrthogonal(Vector boxEdge1, Vector boxEdge2, Vector boxEdge3) =>
            BfMath.IsZero(boxEdge1 * boxEdge2) &&
            BfMath.IsZero(boxEdge1 * boxEdge3) &&
            BfMath.IsZero(boxEdge2 * boxEdge3);

        /// <summary>
        ///   Returns true if the box defined by the specificed corner and edges contains all of the supplied points.
        /// </summary>
        /// <param name="boxCorner">Corner of the box for origination of the edges.</param>
        /// <param name="boxEdge1">First edge of the box considering orthogonality of all edges for the given box.</param>
        /// <param name="boxEdge2">Second edge of the box considering orthogonality of all edges for the given box.</param>
        /// <param name="boxEdge3">Third edge of the box considering orthogonality of all edges for the given box.</param>
        /// <param name="points">All points to be checked if they are contained within the given box.</param>
        /// <returns>True if all the points are within the box.</returns>
        public static bool BoxContainsAllPoints(Point boxCorner, Vector boxEdge1, Vector boxEdge2, Vector boxEdge3, IEnumerable<Point> points) =>
            BoxContainsAllPoints(boxCorner, 
                boxEdge1, boxEdge1.LengthSquare, 
                boxEdge2, boxEdge2.LengthSquare, 
                boxEdge3, boxEdge3.LengthSquare, 
                points);

        /// <summary>
        ///   Returns true if the box defined by the specificed corner and edges contains all of the supplied points.
        /// </summary>
        /// <param name="boxCorner">Corner of the box for origination of the edges.</param>
        /// <param name="boxEdge1">First edge of the box considering orthogonality of all edges for the given box.</param>
        /// <param name="boxEdge1LengthSq">Expected to be the length square of the first edge for preformance.</param>
        /// <param name="boxEdge2">Second edge of the box considering orthogonality of all edges for the given box.</param>
        /// <param name="boxEdge2LengthSq">Expected to be the length square of the second edge for preformance.</param>
        /// <param name="boxEdge3">Third edge of the box considering orthogonality of all edges for the given box.</param>
        /// <param name="boxEdge3LengthSq">Expected to be the length square of the third edge for performance.</param>
        /// <param name="points">All points to be checked if they are contained within the given box.</param>
        /// <returns>True if all the points are within the box.</returns>
        public static bool BoxContainsAllPoints(Point boxCorner, Vector boxEdge1, double boxEdge1LengthSq, Vector boxEdge2,
            double boxEdge2LengthSq, Vector boxEdge3, double boxEdge3LengthSq, IEnumerable<Point> points) =>
            points.All(point => BoxContainsPoint(boxCorner, boxEdge1, boxEdge1LengthSq, boxEdge2, boxEdge2LengthSq,
                boxEdge3, boxEdge3LengthSq, point));

        /// <summary>
        ///   Returns true if the box defined by the specificed corner and edges contains the supplied point.
        /// </summary>
        /// <param name="boxCorner">Corner of the box for origination of the edges.</param>
        /// <param name="boxEdge1">First edge of the box considering orthogonality of all edges for the given box.</param>
        /// <param name="boxEdge2">Second edge of the box considering orthogonality of all edges for the given box.</param>
        /// <param name="boxEdge3">Third edge of the box considering orthogonality of all edges for the given box.</param>
        /// <param name="point">The point to be checked if it is contained within the given box.</param>
        /// <returns>True if the point is within the box.</returns>
        public static bool BoxContainsPoint(Point boxCorner, Vector boxEdge1, Vector boxEdge2, Vector boxEdge3, Point point)
        {
            // Projecting onto each edge gives t·|e|² with t in 0..1 inside the slab, which is why
            // the bound is the squared length and no square root is needed.
            Vector vectorPointToCorner = point - boxCorner;

            // The three slab tests describe the box only when the edges are orthogonal, as checked
            // by BoxEdgesAreOrthogonal. Otherwise they bound a parallelepiped.
            return PointProjectionIsOnEdge(vectorPointToCorner * boxEdge1, boxEdge1.LengthSquare) &&
                   PointProjectionIsOnEdge(vectorPointToCorner * boxEdge2, boxEdge2.LengthSquare) &&
                   PointProjectionIsOnEdge(vectorPointToCorner * boxEdge3, boxEdge3.LengthSquare);
        }

        /// <summary>
        /// Returns true if the box defined by the specificed corner and edges contains the supplied point.
        /// </summary>
        /// <param name="boxCorner">Corner of the box for origination of the edges.</param>
        /// <param name="boxEdge1">First edge of the box considering orthogonality of all edges for the given box.</param>
        /// <param name="boxEdge1LengthSq">Expected to be the length square of the first edge for preformance.</param>
        /// <param name="boxEdge2">Second edge of the box considering orthogonality of all edges for the given box.</param>
        /// <param name="boxEdge2LengthSq">Expected to be the length square of the second edge for preformance.</param>
        /// <param name="boxEdge3">Third edge of the box considering orthogonality of all edges for the given box.</param>
        /// <param name="boxEdge3LengthSq">Expected to be the length square of the third edge for performance.</param>
        /// <param name="point">The point to be checked if it is contained within the given box.</param>
        /// <returns>True if the point is within the box.</returns>
        public static bool BoxContainsPoint(Point boxCorner, Vector boxEdge1, double boxEdge1LengthSq, Vector boxEdge2,
            double boxEdge2LengthSq, Vector boxEdge3, double boxEdge3LengthSq, Point point)
        {
            // Same test with precomputed squared lengths. These must match the edges, or the slabs
            // are scaled wrongly.
            Vector vectorPointToCorner = point - boxCorner;

            return PointProjectionIsOnEdge(vectorPointToCorner * boxEdge1, boxEdge1LengthSq) &&
                   PointProjectionIsOnEdge(vectorPointToCorner * boxEdge2, boxEdge2LengthSq) &&
                   PointProjectionIsOnEdge(vectorPointToCorner * boxEdge3, boxEdge3LengthSq);
        }

        /// <summary>
        ///   Checks the contains relation between edge and line.
        /// </summary>
        /// <param name="pointProjectedOnEdgeDistSq">The projected point dist sq.</param>
        /// <param name="edgeLengthSq">The edge length sq.</param>
        /// <returns>If the projected distance is positive and smaller than the length sq, inclusive.</returns>
        private static bool PointProjectionIsOnEdge(double pointProjectedOnEdgeDistSq, double edgeLengthSq) =>
            BfMath.IsBiggerOrEqualZero(pointProjectedOnEdgeDistSq) &&
            BfMath.SmallerOrEqual(pointProjectedOnEdgeDistSq, edgeLengthSq);

        /// <summary>
        /// Returns true if the box defined by the specificed corner and edges contains the supplied sphere.
        /// </summary>
        /// <param name="boxCorner">Corner of the box for origination of the edges.</param>
        /// <param name="boxEdge1">First edge of the box considering orthogonality of all edges for the given box.</param>
        /// <param name="boxEdge2">Second edge of the box considering orthogonality of all edges for the given box.</param>
        /// <param name="boxEdge3">Third edge of the box considering orthogonality of all edges for the given box.</param>
        /// <param name="sphereCenter">The center of the sphere.</param>
        /// <param name="sphereRadius">The radius of the sphere.</param>
        /// <returns>True if the box contains the sphere.</returns>
        public static bool BoxContainsSphere(Point boxCorner, Vector boxEdge1, Vector boxEdge2, Vector boxEdge3,
            Point sphereCenter, double sphereRadius)
        {
            // Non-unit edges: the projection equals the distance along the edge times its length,
            // so both bounds below are scaled by the length.
            Vector vectorCenterToCorner = sphereCenter - boxCorner;

            return SphereProjectionIsOnEdge(vectorCenterToCorner * boxEdge1, boxEdge1.Length, sphereRadius) &&
                SphereProjectionIsOnEdge(vectorCenterToCorner * boxEdge2, boxEdge2.Length, sphereRadius) &&
                SphereProjectionIsOnEdge(vectorCenterToCorner * boxEdge3, boxEdge3.Length, sphereRadius);
        }

        /// <summary>
        /// Returns true if the box defined by the specificed corner and edges contains the supplied sphere.
        /// </summary>
        /// <param name="boxCorner">Corner of the box for origination of the edges.</param>
        /// <param name="boxEdge1">First edge of the box considering orthogonality of all edges for the given box.</param>
        /// <param name="boxEdge2">Second edge of the box considering orthogonality of all edges for the given box.</param>
        /// <param name="boxEdge3">Third edge of the box considering orthogonality of all edges for the given box.</param>
        /// <param name="sphereCenter">The center of the sphere.</param>
        /// <param name="sphereRadius">The radius of the sphere.</param>
        /// <returns>True if the box contains the sphere.</returns>
        public static bool BoxContainsSphere(Point boxCorner, Vector boxEdge1, double boxEdge1Length, Vector boxEdge2,
            double boxEdge2Length, Vector boxEdge3, double boxEdge3Length, Point sphereCenter, double sphereRadius)
        {
            // The length arguments must equal the edge lengths. The caller supplies them to skip
            // the square roots.
            Vector vectorCenterToCorner = sphereCenter - boxCorner;

            return SphereProjectionIsOnEdge(vectorCenterToCorner * boxEdge1, boxEdge1Length, sphereRadius) &&
                SphereProjectionIsOnEdge(vectorCenterToCorner * boxEdge2, boxEdge2Length, sphereRadius) &&
                SphereProjectionIsOnEdge(vectorCenterToCorner * boxEdge3, boxEdge3Length, sphereRadius);
        }

        ///<summary>
        ///   Returns true if the box defined by the specificed corner and edges contains the supplied sphere.
        ///   Assumes that the edges are unit vectors (LengthSquare == 1)
        ///</summary>
        ///<param name="boxCorner">Corner of the box for origination of the edges.</param>
        ///<param name="boxEdge1">First edge of the box considering orthogonality of all edges for the given box.</param>
        ///<param name="boxEdge1Length">Expected to be the length of the first edge for preformance.</param>
        ///<param name="boxEdge2">Second edge of the box considering orthogonality of all edges for the given box.</param>
        ///<param name="boxEdge2Length">Expected to be the length of the second edge for preformance.</param>
        ///<param name="boxEdge3">Third edge of the box considering orthogonality of all edges for the given box.</param>
        ///<param name="boxEdge3Length">Expected to be the length of the third edge for performance.</param>
        ///<param name="sphereCenter">The center of the sphere.</param>
        ///<param name="sphereRadius">The radius of the sphere.</param>
        ///<returns>True if the box contains the sphere.</returns>
        public static bool BoxContainsSphere(Point boxCorner, NormalVector boxEdge1, double boxEdge1Length, 
            NormalVector boxEdge2, double boxEdge2Length, NormalVector boxEdge3,
            double boxEdge3Length, Point sphereCenter, double sphereRadius)
        {
            // Unit edges make the projection the plain distance along the axis, so the bounds need
            // no scaling.
            Vector vectorCenterToCorner = sphereCenter - boxCorner;

            return SphereUnitProjectionIsOnEdge(vectorCenterToCorner * boxEdge1, boxEdge1Length, sphereRadius) &&
                SphereUnitProjectionIsOnEdge(vectorCenterToCorner * boxEdge2, boxEdge2Length, sphereRadius) &&
                SphereUnitProjectionIsOnEdge(vectorCenterToCorner * boxEdge3, boxEdge3Length, sphereRadius);
        }

        /// <summary>
        ///   Checks the contains relation between edge and circle.
        /// </summary>
        /// <param name="centerUnitProjectedOnEdgeDistSq">The projected points distance from the center.</param>
        /// <param name="edgeLength">The length of the edge.</param>
        /// <param name="sphereRadius">The radius of the sphere.</param>
        /// <returns>If the sphere is contained on the edge.</returns>
        private static bool SphereUnitProjectionIsOnEdge
            (double centerUnitProjectedOnEdgeDistSq, double edgeLength, double sphereRadius) =>
            BfMath.BiggerOrEqual(centerUnitProjectedOnEdgeDistSq, sphereRadius) &&
            BfMath.SmallerOrEqual(centerUnitProjectedOnEdgeDistSq, edgeLength - sphereRadius);

        /// <summary>
        ///   Checks the contains relation between edge and circle.
        /// </summary>
        /// <param name="centerProjectedOnEdgeDistSq">The projected point dist sq.</param>
        /// <param name="edgeLength">The length of the edge.</param>
        /// <param name="sphereRadius">The radius of the sphere.</param>
        /// <returns>If the sphere is contained on the edge.</returns>
        private static bool SphereProjectionIsOnEdge
            (double centerProjectedOnEdgeDistSq, double edgeLength, double sphereRadius) =>
            BfMath.BiggerOrEqual(centerProjectedOnEdgeDistSq, edgeLength*sphereRadius) &&
            BfMath.SmallerOrEqual(centerProjectedOnEdgeDistSq, edgeLength*(edgeLength-sphereRadius));

        /// <summary>
        /// Returns true if the given sphere contains all of the given points.
        /// </summary>
        /// <param name="sphereCenter">Center of the sphere.</param>
        /// <param name="sphereRadiusSq">Radius squared of the sphere.</param>
        /// <param name="points">The points to check.</param>
        /// <returns>True if all the points are contained within the sphere.</returns>
        public static bool SphereContainsAllPoints(Point sphereCenter, double sphereRadiusSq,
            IEnumerable<Point> points) =>
            points.All(point => SphereContainsPoint(sphereCenter, sphereRadiusSq, point));

        /// <summary>
        /// Return true if the given sphere contains the given point.
        /// </summary>
        /// <param name="sphereCenter">Center of the sphere.</param>
        /// <param name="sphereRadiusSq">Radius squared of the sphere.</param>
        /// <param name="point">The point to check.</param>
        /// <returns>True if the point is contained within the sphere.</returns>
        public static bool SphereContainsPoint(Point sphereCenter, double sphereRadiusSq, Point point)
        {
            Vector vectorCenterToPoint = point - sphereCenter;
            // Compares squared distances, so sphereRadiusSq must already be squared. Boundary
            // points count as inside.
            return BfMath.SmallerOrEqual(vectorCenterToPoint*vectorCenterToPoint, sphereRadiusSq);
        }

        /// <summary>
        /// Checks if Sphere contains another sphere.
        /// </summary>
        /// <param name="sphereCenter">Center point of the sphere.</param>
        /// <param name="sphereRadius">Radius of the sphere.</param>
        /// <param name="checkSphereCenter">Center commaprison point of the checked sphere.</param>
        /// <param name="checkSphereRadius">Radius of the checked sphere.</param>
        /// <returns>True if the checked sphere is contained within the sphere.</returns>
        public static bool SphereContainsSphere(Point sphereCenter, double sphereRadius, Point checkSphereCenter,
            double checkSphereRadius)
        {
            // A larger inner radius can never fit. Checking it first also keeps diffa non-negative
            // before it is squared.
            if (BfMath.Bigger(checkSphereRadius, sphereRadius))
            {
                return false;
            }
            Vector vectorCenterToCenter = checkSphereCenter - sphereCenter;

            double diffa = sphereRadius - checkSphereRadius;

            // Contained when the center distance is at most R − r. For example, R = 5 and r = 2
            // allow centers up to 3 apart.
            return BfMath.SmallerOrEqual(vectorCenterToCenter * vectorCenterToCenter, diffa * diffa);

        }
    }
}
