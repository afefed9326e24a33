/*
 * Represents a mutable double-precision 3D point and gathers the geometry built on it: distances,
 * projections and deviations relative to lines, segments, planes and circles, line and plane
 * intersections, triangle tests, circle sampling, and conversions to cylindrical, spherical, float
 * and protobuf forms. Arithmetic is split between types. Point plus or minus point yields a
 * Vector, point plus a Vector or NormalVector yields a Point, and point times point is a dot
 * product, which is why several methods end in ToPoint. The operators return new objects, whereas
 * Scale, Reverse, Clear and the ReplaceWith family overwrite this instance. Segment queries first
 * project onto the infinite line and fall back to the nearer endpoint, and several tests share a
 * fixed 1e-06 tolerance.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using LanreFen.BlueFire.Core.Interfaces;
using LanreFen.BlueFire.Core.Math.Solver;
using LanreFen.BlueFire.Core.Math.Voxelization;
using Newtonsoft.Json;
using ProtoBuf;

namespace LanreFen.BlueFire.Core.Math
{
    /// <summary>
    /// Mutable 3D point serialized through protobuf and Json; equality is tolerance based (1e-06
    /// per axis), so the hash is constant and hashed collections of points search linearly.
    /// </summary>
    [Serializable]
    [ProtoContract]
    [JsonObject(MemberSerialization.OptIn)]
    public class Point : IConvexVertex, IVoxelObject
    {
        /// <summary>
        /// The private fields, not the X/Y/Z properties, are what protobuf (tags 1 to 3, all
        /// required) and Json (opt-in, named after the fields) write, so renaming a field or
        /// changing a tag number changes the stored format.
        /// </summary>
        [ProtoMember(1, IsRequired = true)]
        [JsonProperty]
        private double _x;
        [ProtoMember(2, IsRequired = true)]
        [JsonProperty]
        private double _y;
        [ProtoMember(3, IsRequired = true)]
        [JsonProperty]
        private double _z;

        /// <summary>
        /// Leaves all three coordinates at 0, the origin.
        /// </summary>
        public Point()
        {
        }

        public Point(double x, double y, double z)
        {
            _x = x;
            _y = y;
            _z = z;
        }

        public Point(Point vector)
        {
            _x = vector._x;
            _y = vector._y;
            _z = vector._z;
        }

        /// <summary>
        /// Reads only indexes 0 to 2 of the vector; any further entries are ignored.
        /// </summary>
        public Point(GenericVector vector)
        {
            _x = vector[0];
            _y = vector[1];
            _z = vector[2];
        }

        /// <summary>
        /// Takes the first three entries and ignores the rest; a shorter list makes its indexer
        /// throw.
        /// </summary>
        public Point(IReadOnlyList<double> points)
        {
            _x = points[0];
            _y = points[1];
            _z = points[2];
        }

        /// <summary>
        /// Each of these static properties builds a fresh instance on every access, so mutating the
        /// result of Zero or UnitX (via Scale, ReplaceWith and so on) cannot change what later
        /// calls return. PointMin and PointMax use the most negative and most positive finite
        /// doubles.
        /// </summary>
        public static Point Zero { get { return new Point(0, 0, 0); } }
        public static Point One { get { return new Point(1, 1, 1); } }
        public static Point PointMin { get { return new Point(double.MinValue, double.MinValue, double.MinValue); } }
        public static Point PointMax { get { return new Point(double.MaxValue, double.MaxValue, double.MaxValue); } }
        public static Point UnitX { get { return new Point(1, 0, 0); } }
        public static Point UnitY { get { return new Point(0, 1, 0); } }
        public static Point UnitZ { get { return new Point(0, 0, 1); } }

        public double X { get { return _x; } set { _x = value; } }
        public double Y { get { return _y; } set { _y = value; } }
        public double Z { get { return _z; } set { _z = value; } }
        public double Sum { get { return _x + _y + _z; } }

        public double Max
        {
            get { return BfMath.Max(_x, BfMath.Max(_y, _z)); }
        }

        public int MaxIndex
        {
            // Ties go to the lower index: (2, 2, 1) gives 0 and (1, 3, 3) gives 1.
            get { return (_x >= _y) && (_x >= _z) ? 0 : (_y >= _z ? 1 : 2); }
        }

        public double Min
        {
            get { return BfMath.Min(_x, BfMath.Min(_y, _z)); }
        }

        public int MinIndex
        {
            // Ties also go to the lower index: (1, 1, 2) gives 0.
            get { return (_x <= _y) && (_x <= _z) ? 0 : (_y <= _z ? 1 : 2); }
        }

        /// <summary>
        /// Square root of LengthSquare; comparing LengthSquare values avoids the root when only the
        /// order of magnitudes matters.
        /// </summary>
        public double Length { get { return BfMath.Sqrt(LengthSquare); } }

        public double LengthSquare { get { return _x * _x + _y * _y + _z * _z; } }

        public bool HasNaN { get { return double.IsNaN(_x) || double.IsNaN(_y) || double.IsNaN(_z); } }
        public int Count { get { return 3; } }

        /// <summary>
        /// Explicit interface member: each read allocates a new three-element array, so writing
        /// into it does not move the point.
        /// </summary>
        double[] IConvexVertex.Position
        {
            get { return new[] { _x, _y, _z }; }
        }

        /// <summary>
        /// Each axis is tested separately with BfMath.IsZero, and the first nonzero axis ends the
        /// check.
        /// </summary>
        public bool IsZero
        {
            get
            {
                if (BfMath.IsZero(_x) == false) return false;
                if (BfMath.IsZero(_y) == false) return false;
                if (BfMath.IsZero(_z) == false) return false;

                return true;
            }
        }

        public Point ComputeMiddlePoint(Point other)
        {
            // this + other yields a Vector, which is halved and turned back into a Point; the
            // result matches CalculateMidPoint.
            return (0.5 * (this + other)).ToPoint();
        }

        /// <summary>
        /// Averages the coordinates. Example: (0,0,0), (2,0,0) and (1,3,0) sum to (3,3,0), and
        /// multiplying by 1/3 gives (1,1,0). With an empty list f is 1/0, which is infinity, and 0
        /// times infinity makes every coordinate NaN.
        /// </summary>
        public static Point GetCentroid(IReadOnlyList<Point> points)
        {
            var vec = new Vector(0, 0, 0);

            foreach (var point in points)
            {
                vec += new Vector(point.X, point.Y, point.Z);
            }

            double f = 1.0 / points.Count;
            return new Point(f * vec.X, f * vec.Y, f * vec.Z);
        }

        /// <summary>
        /// Squared distance without the square root, reading fields directly instead of allocating
        /// a Vector; the second overload takes the other point as separate coordinates.
        /// </summary>
        public static double SquaredLengthBetween(Point a, Point b)
        {
            double d1 = b._x - a._x;
            double d2 = b._y - a._y;
            double d3 = b._z - a._z;
            return d1 * d1 + d2 * d2 + d3 * d3;
        }

        public static double SquaredLengthBetween(Point a, double ptx, double pty, double ptz)
        {
            double d1 = ptx - a._x;
            double d2 = pty - a._y;
            double d3 = ptz - a._z;
            return d1 * d1 + d2 * d2 + d3 * d3;
        }

        /// <summary>
        /// Builds the difference Vector b - this; the order does not affect its length.
        /// </summary>
        public double DistanceToPoint(Point b)
        {
            return (b - this).Length;
        }

        public double SquaredDistanceToPoint(Point b)
        {
            return (b - this).LengthSquare;
        }

        /// <summary>
        /// Length of direction × (this - origin), which equals the perpendicular distance to the
        /// infinite line when direction has unit length.
        /// </summary>
        public double DistanceToLine(Point origin, NormalVector direction)
        {
            return direction.CrossP(this - origin).Length;
        }

        /// <summary>
        /// Projects onto the infinite line through the segment, then uses the triangle inequality:
        /// the projection lies on the segment exactly when its distances to both ends add up to the
        /// segment length (within 1e-06). Outside the segment the nearer endpoint wins. Example:
        /// segment (0,0,0) to (2,0,0) and point (3,1,0) give projection (3,0,0); 3 + 1 - 2 = 2 is
        /// not below 1e-06, so the result is min(√10, √2) = √2.
        /// </summary>
        public double DistanceToLineSegment(Point start, Point end)
        {
            var proj = ProjectOnLine(start, (end - start).ToNormal());
            if (proj.DistanceToPoint(start) + proj.DistanceToPoint(end) - start.DistanceToPoint(end) < 1e-06)
            {
                return DistanceToLine(start, (end - start).ToNormal());
            }

            return BfMath.Min(DistanceToPoint(start), DistanceToPoint(end));
        }

        public double DistanceToLineSegment(Segment segment)
        {
            return DistanceToLineSegment(segment.Start, segment.End);
        }

        /// <summary>
        /// Unsigned distance from origin to the projection, so points before and after origin along
        /// the line give the same value; SignedDistanceAlongLine keeps the sign.
        /// </summary>
        public double DistanceAlongLine(Point origin, NormalVector direction)
        {
            return ProjectOnLine(origin, direction).DistanceToPoint(origin);
        }

        /// <summary>
        /// Uses the plane through start whose normal points from start toward end, not a plane
        /// containing both points.
        /// </summary>
        public double DistanceToPlane(Point start, Point end)
        {
            return DistanceToPlane((end - start).ToNormal(), start);
        }

        public double DistanceToPlane(NormalVector planeNormal, Point pointOnPlane)
        {
            return BfMath.Abs(SignedDistanceToPlane(planeNormal, pointOnPlane));
        }

        /// <summary>
        /// Applies BfMath.IsZero to the absolute distance, so the tolerance is whatever that helper
        /// uses.
        /// </summary>
        public bool IsOnPlane(NormalVector planeNormal, Point pointOnPlane)
        {
            return BfMath.IsZero(DistanceToPlane(planeNormal, pointOnPlane));
        }

        /// <summary>
        /// Without a normal argument, the normal is built from the edges (a - b) × (a - c). The
        /// point must first lie on that plane through a. Then the cross products of each edge with
        /// the vector from that edge's start vertex to this point must have pairwise positive
        /// products, meaning the point is on the same side of all three edges. A point exactly on
        /// an edge or vertex gives a zero cross product and returns false. Example: triangle
        /// (0,0,0), (1,0,0), (0,1,0) with point (0.25,0.25,0) gives z components 0.25, 0.5 and
        /// 0.25, so the result is true.
        /// </summary>
        public bool IsInTriangle(Point a, Point b, Point c, NormalVector triangleNormal = null)
        {
            triangleNormal = triangleNormal ?? (a - b).CrossP(a - c).ToNormal();

            bool isOnPlane = IsOnPlane(triangleNormal, a);
            if (isOnPlane == false)
            {
                return false;
            }

            var v1 = (b - a).CrossP(this - a);
            var v2 = (c - b).CrossP(this - b);
            var v3 = (a - c).CrossP(this - c);

            return (v1 * v2 > 0 && v2 * v3 > 0);
        }

        /// <summary>
        /// Same edge-side test as IsInTriangle but without the on-plane check, so only the three
        /// cross products decide the result.
        /// </summary>
        public bool IsInTriangleIn3D(Point a, Point b, Point c, NormalVector triangleNormal = null)
        {
            triangleNormal = triangleNormal ?? (a - b).CrossP(a - c).ToNormal();

            var v1 = (b - a).CrossP(this - a);
            var v2 = (c - b).CrossP(this - b);
            var v3 = (a - c).CrossP(this - c);

            return (v1 * v2 > 0 && v2 * v3 > 0);
        }

        public static double DistanceBetweenLines(Point p1, NormalVector axis1, Point p2, NormalVector axis2)
        {
            // Parallel lines (tolerance 1e-06) have no unique common normal, so the distance from
            // p1 to the second line is used instead.
            if (axis1.IsParallelTo(axis2, 1e-06))
            {
                return p1.DistanceToLine(p2, axis2);
            }

            var planeNormal = axis1.CrossP(axis2);
            // CrossP renormalizes, so this is the projection onto the unit common normal; Abs
            // makes it the unsigned distance.
            return BfMath.Abs((p1 - p2) * planeNormal);
        }

        /// <summary>
        /// Strictly on the positive side of the plane along normal; a point lying on the plane
        /// returns false.
        /// </summary>
        public bool IsInFrontOfPlane(NormalVector normal, Point ptOnPlane)
        {
            return (normal * (this - ptOnPlane)) > 0;
        }

        /// <summary>
        /// Dot product of the normal with the offset from the plane point. It is positive on the
        /// side the normal points to and is an exact distance only for a unit normal.
        /// </summary>
        public double SignedDistanceToPlane(NormalVector planeNormal, Point pointOnPlane)
        {
            return (planeNormal * (this - pointOnPlane));
        }

        /// <summary>
        /// Plane through p1 with its normal toward p2, so points past p1 in the p2 direction are
        /// positive.
        /// </summary>
        public double SignedDistanceToPlane(Point p1, Point p2)
        {
            return SignedDistanceToPlane((p2 - p1).ToNormal(), p1);
        }

        public double SignedDistanceAlongLine(Point linePt, NormalVector lineDir)
        {
            return (this - linePt) * lineDir;
        }

        /// <summary>
        /// Vector from b to this point.
        /// </summary>
        public Vector DeviationFromPoint(Point b)
        {
            return this - b;
        }

        /// <summary>
        /// Component of this - pointOnPlane along the normal, pointing from the plane to the point.
        /// </summary>
        public Vector DeviationFromPlane(NormalVector normal, Point pointOnPlane)
        {
            return this - ProjectOnPlane(pointOnPlane, normal);
        }

        /// <summary>
        /// Measured only radially from center, with no circle plane involved, so it behaves like a
        /// sphere of the given radius. The result is the radial direction scaled by distance minus
        /// radius. Example with center at the origin and radius 2: point (3,0,0) gives (1,0,0), and
        /// point (1,0,0) gives (-1,0,0).
        /// </summary>
        public Vector DeviationFromCircle(Point center, double radius)
        {
            var vecToPoint = DeviationFromPoint(center);
            return vecToPoint.ToNormal() * (vecToPoint.Length - radius);
        }

        /// <summary>
        /// Uses the same on-segment test as DistanceToLineSegment. Inside the segment the vector
        /// runs from the projection to this point. Outside, it runs from the nearer endpoint, and a
        /// tie goes to end.
        /// </summary>
        public Vector DeviationFromLine(Point start, Point end)
        {
            var proj = ProjectOnLine(start, (end - start).ToNormal());
            if (proj.DistanceToPoint(start) + proj.DistanceToPoint(end) - start.DistanceToPoint(end) < 1e-06)
            {
                return this - proj;
            }

            double d1 = DistanceToPoint(start);
            double d2 = DistanceToPoint(end);

            if (d1 < d2)
            {
                return this - start;
            }

            return this - end;
        }

        /// <summary>
        /// Infinite-line version with no endpoint clamping.
        /// </summary>
        public Vector DeviationFromLine(Point origin, NormalVector direction)
        {
            return this - ProjectOnLine(origin, direction);
        }

        /// <summary>
        /// Both overloads test the distance to the segment between the ends, so a point on the
        /// line's extension past an endpoint returns false; the tolerance is 1e-06.
        /// </summary>
        public bool IsPointOnLine(Point start, Point end)
        {
            return DistanceToLineSegment(start, end) < 1e-06;
        }

        public bool IsPointOnLine(Segment segment)
        {
            return DistanceToLineSegment(segment) < 1e-06;
        }

        /// <summary>
        /// Subtracts the normal component of this - pointOnPlane; the result lies on the plane when
        /// planeNormal has unit length. Example: point (1,2,5) with the plane through the origin
        /// and normal (0,0,1) loses 5 * (0,0,1), giving (1,2,0).
        /// </summary>
        public Point ProjectOnPlane(Point pointOnPlane, NormalVector planeNormal)
        {
            var pt = this - pointOnPlane;
            return this - pt * planeNormal * planeNormal;
        }

        /// <summary>
        /// Adds to origin the component of this - origin along direction.
        /// </summary>
        public Point ProjectOnLine(Point origin, NormalVector direction)
        {
            return origin + ((this - origin) * direction * direction);
        }

        /// <summary>
        /// Derives the direction from end - origin; the NormalVector overload skips that step when
        /// a direction is already at hand.
        /// </summary>
        public Point ProjectOnLine(Point origin, Point end)
        {
            return ProjectOnLine(origin, (end - origin).ToNormal());
        }

        public Point TranslateByDirection(NormalVector dir, double dist)
        {
            return this + dist * dir;
        }

        /// <summary>
        /// angleStep must be positive. The point count is the floor of 2π / angleStep, so π/2 gives
        /// 4 points. A step above 2π gives 0 and returns an empty list, and a negative step gives a
        /// negative capacity that the List constructor rejects. The first point is already rotated
        /// by one step. When angleStep does not divide 2π the arc stops short of a full turn: a
        /// step of 1 radian gives 6 points spanning 6 radians.
        /// </summary>
        public List<Point> CreateCirclePoints(double radius, NormalVector rotationAxis, double angleStep)
        {
            // See : http://stackoverflow.com/questions/4780119/2d-euclidean-vector-rotations
            // This will perform a Euclidean transform in a circle around the pivot point

            int numberOfSegments = (int)(2.0 * System.Math.PI / angleStep);
            if (numberOfSegments == 0)
            {
                return new List<Point>();
            }

            var sin = BfMath.Sin(angleStep);
            var cos = BfMath.Cos(angleStep);

            // The starting offset is a vector perpendicular to the axis. Points land at radius
            // times its length from this point, so the circle has the requested radius when that
            // vector has unit length.
            var offset = rotationAxis.GetPerpendicularVector().ToVector();
            var points = new List<Point>(numberOfSegments);
            for (int i = 0; i < numberOfSegments; i++)
            {
                // The rotation formula used in code is:
                // p' = cos(theta) * p + sin(theta) * (axis x p) + (1 - cos(theta)) * (axis * p) * axis
                offset = cos * offset + rotationAxis.CrossP(offset) * sin + rotationAxis * (rotationAxis * offset) * (1.0 - cos);
                // offset is rotated step by step rather than recomputed from each angle, so
                // rounding error accumulates along the circle.
                points.Add(this + radius * offset);
            }

            return points;
        }

        /// <summary>
        /// p1 + p2 is a Vector, converted to a Point before halving.
        /// </summary>
        public static Point CalculateMidPoint(Point p1, Point p2)
        {
            return ((p1 + p2).ToPoint()) * 0.5;
        }

        /// <summary>
        /// Outputs the perpendicular bisector plane of p1 and p2 in the form n · x + d = 0.
        /// Example: p1 (0,0,0) and p2 (2,0,0) give n = (1,0,0), midpoint (1,0,0) and d = -1, which
        /// is the plane x = 1.
        /// </summary>
        public static void CalculateMidPlane(Point p1, Point p2, out NormalVector planeNormal, out double d)
        {
            planeNormal = (p2 - p1).ToNormal();
            d = -planeNormal * (CalculateMidPoint(p1, p2));
        }

        /// <summary>
        /// Computes the denominator lineDirection · planeNormal and forwards it. A line parallel to
        /// the plane makes the denominator zero, and the division then yields infinite or NaN
        /// coordinates.
        /// </summary>
        public static Point CalculateLinePlaneIntersection(Point ptOnLine, NormalVector lineDirection,
                                                           Point ptOnPlane, NormalVector planeNormal)
        {
            double lineDirXPlaneNormal = lineDirection * planeNormal;
            return CalculateLinePlaneIntersection(ptOnLine, lineDirection, ptOnPlane, planeNormal, lineDirXPlaneNormal);
        }

        /// <summary>
        /// Solves (ptOnPlane - ptOnLine) · n = u (d · n) for u. Passing the denominator in lets a
        /// caller test it for parallelism first or reuse it. Example: a line through the origin
        /// along (0,0,1) and a plane through (0,0,5) with normal (0,0,1) give u = 5 and the point
        /// (0,0,5).
        /// </summary>
        public static Point CalculateLinePlaneIntersection(Point ptOnLine, NormalVector lineDirection,
                                                           Point ptOnPlane, NormalVector planeNormal,
                                                           double lineDirectionXPlaneNormal)
        {
            var u = ((ptOnPlane - ptOnLine) * planeNormal) / lineDirectionXPlaneNormal;
            return ptOnLine + u * lineDirection;
        }

        /// <summary>
        /// Intersects three planes, each given by a point and a normal, by solving a 3x3 system
        /// with Cramer's rule. If the solver reports failure the method returns false and point
        /// stays null; otherwise the solution vector becomes the point.
        /// </summary>
        public static bool TryCalculatePlaneIntersection(Point pt1, NormalVector dir1, 
                                                        Point pt2, NormalVector dir2,
                                                        Point pt3, NormalVector dir3,
                                                        out Point point)
        {
            point = null;

            var eqSolver = new EquationSolver3x4();
            eqSolver.SystemMatrix[0, 0] = dir1.X;
            eqSolver.SystemMatrix[0, 1] = dir1.Y;
            eqSolver.SystemMatrix[0, 2] = dir1.Z;
            // -Zero.SignedDistanceToPlane(dir1, pt1) is -(dir1 · (0 - pt1)) = dir1 · pt1, so row 0
            // states dir1 · x = dir1 · pt1; rows 1 and 2 follow the same pattern.
            eqSolver.b[0] = -Zero.SignedDistanceToPlane(dir1, pt1);

            eqSolver.SystemMatrix[1, 0] = dir2.X;
            eqSolver.SystemMatrix[1, 1] = dir2.Y;
            eqSolver.SystemMatrix[1, 2] = dir2.Z;
            eqSolver.b[1] = -Zero.SignedDistanceToPlane(dir2, pt2);

            eqSolver.SystemMatrix[2, 0] = dir3.X;
            eqSolver.SystemMatrix[2, 1] = dir3.Y;
            eqSolver.SystemMatrix[2, 2] = dir3.Z;
            eqSolver.b[2] = -Zero.SignedDistanceToPlane(dir3, pt3);

            GenericVector res;
            if (!eqSolver.Cramer(out res))
            {
                return false;
            }

            point = new Point(res);
            return true;
        }

        /// <summary>
        /// Return the closest points in both input axes. The first element is the closest point 
        /// in the axis input with index 1 (axis1). The second element is the closest point 
        /// in the axis with index 2 (axis2).
        /// 
        /// See: http://geomalgorithms.com/a07-_distance.html
        /// </summary>
        /// <param name="p1">Point on axis1.</param>
        /// <param name="axis1">Direction of axis1.</param>
        /// <param name="p2">Point on axis2.</param>
        /// <param name="axis2">Direction of axis2.</param>
        /// <returns></returns>
        public static Point[] ClosestPointsBetweenLines(Point p1,
                                                        NormalVector axis1,
                                                        Point p2,
                                                        NormalVector axis2)
        {
            var normalVector = axis1.CrossP(axis2);
            var plane1 = axis1.CrossP(normalVector);
            double plane1DValue = -plane1 * p1;

            var plane2 = axis2.CrossP(normalVector);
            double plane2DValue = -plane2 * p2;

            Point intersection1;
            Point intersection2;
            if (axis1.IsParallelTo(axis2, 1e-06))
            {
                intersection1 = p1;
                intersection2 = intersection1.ProjectOnLine(p2, axis2);
            }
            else
            {
                // p = p1 + t * axis1
                // plane2 * p + plane2DValue = 0
                // plane2 * (p1 + t * axis1) + plane2DValue = 0
                // plane2 * p1 + plane2DValue + t * plane2 * axis1 = 0
                // t = (plane2 * p1 + plane2DValue) / (-plane2 * axis1)
                double t;
                double dot = (plane2 * p1) + plane2DValue;
                var diff = p1 + axis1;
                double dot2 = plane2 * diff + plane2DValue;
                // When the numerator is within 1e-06 of zero, the parameter falls back to half the
                // distance between p1 and p2 instead of dividing.
                double largest = p1.DistanceToPoint(p2) / 2.0;
                t = largest;
                double numerator = dot - dot2;
                if (BfMath.Abs(numerator) > 1e-06)
                {
                    t = dot / numerator; // t = (q - p).(b - (a . b)a) / |b - (a . b)a|2
                }

                intersection1 = p1 + axis1 * t;

                dot = (plane1 * p2) + plane1DValue;
                diff = p2 + axis2;
                dot2 = plane1 * diff + plane1DValue;
                double s = largest;
                numerator = dot - dot2;
                if (BfMath.Abs(numerator) > 1e-06)
                {
                    s = dot / numerator;
                }

                intersection2 = p2 + s * axis2;
            }

            return new[] { intersection1, intersection2 };
        }

        /// <summary>
        /// Linear scan by distance in which ties keep the first point. The list element itself is
        /// returned, not a copy, so mutating the result changes the point in the list. An empty
        /// list returns a new origin point.
        /// </summary>
        public static Point FindClosestPoint(Point targetPoint, List<Point> points)
        {
            double minDistance = double.PositiveInfinity;
            Point result = new Point();
            foreach (var point in points)
            {
                double distance = point.DistanceToPoint(targetPoint);
                if (distance < minDistance)
                {
                    minDistance = distance;
                    result = point;
                }
            }
            return result;
        }

        /// <summary>
        /// Midpoint of the closest pair. It is the true intersection when the lines cross, and the
        /// point halfway along the common perpendicular when they are skew.
        /// </summary>
        public static Point CalculateLineIntersection(Point p1, NormalVector axis1, Point p2, NormalVector axis2)
        {
            Point[] intersection = ClosestPointsBetweenLines(p1, axis1, p2, axis2);
            return ((intersection[0] + intersection[1]) * 0.5).ToPoint();
        }

        /// <summary>
        /// Samples the segment from this point to other with spacing no greater than dist,
        /// including both ends. nrPoints = ceiling(length / dist) intervals, so length 10 and dist
        /// 3 give 4 intervals of 2.5 and 5 points. Points within the 1e-06 equality tolerance
        /// return a list holding only this instance.
        /// </summary>
        public List<Point> GetPointsInLine(Point other, double dist)
        {
            if (dist == 0)
            {
                throw new ArgumentException("distance is zero");
            }
            if (Equals(other))
            {
                return new List<Point> { this };
            }

            var direction = other - this;
            int nrPoints = BfMath.Ceiling(direction.Length / dist);
            direction /= nrPoints;
            var res = new List<Point>();
            for (int i = 0; i <= nrPoints; ++i)
            {
                res.Add(this + i * direction);
            }
            return res;
        }

        public Vector ToVector()
        {
            return new Vector(_x, _y, _z);
        }

        public double[] ToArray()
        {
            return new[] { _x, _y, _z };
        }

        public NormalVector ToNormal()
        {
            return new NormalVector(_x, _y, _z);
        }

        /// <summary>
        /// Cylindrical form: the radius in the xy plane, the azimuth from Atan2(y, x), and z
        /// unchanged.
        /// </summary>
        public PolarVector ToPolar()
        {
            return new PolarVector(BfMath.Sqrt(_x * _x + _y * _y), BfMath.Atan2(_y, _x), _z);
        }

        /// <summary>
        /// Returns (r, phi, theta), with phi the angle from +z and theta the azimuth from Atan2(y,
        /// x); PolarVector.ToSphericVector uses the same argument order. Lengths below 1e-06
        /// collapse to all zeros. Points on the z axis take phi 0 or π with theta 0, which avoids
        /// an undefined azimuth. Example: (0,0,-2) gives r 2, phi π and theta 0.
        /// </summary>
        public SphericVector ToSpheric()
        {
            double r = Length;
            double phi;
            double theta;

            if (r < 1e-06)
            {
                phi = theta = r = 0;
            }
            else if (BfMath.IsZero(X) && BfMath.IsZero(Y))
            {
                phi = (_z < 0) ? System.Math.PI : 0.0;
                theta = 0;
            }
            else
            {
                theta = BfMath.Atan2(_y, _x);
                phi = BfMath.Acos(_z / r);
            }

            return new SphericVector(r, phi, theta);
        }

        /// <summary>
        /// Standard cross product computed on points and returned as a new Point.
        /// </summary>
        public Point CrossP(Point b)
        {
            return new Point(_y * b._z - b._y * _z,
                _z * b._x - b._z * _x,
                _x * b._y - b._x * _y);
        }

        /// <summary>
        /// Unlike the * operator, Scale and Reverse modify this instance and return it, so every
        /// other reference to the same point sees the change.
        /// </summary>
        public Point Scale(double a)
        {
            _x *= a;
            _y *= a;
            _z *= a;
            return this;
        }

        public void ReplaceWith(Point p)
        {
            _x = p._x;
            _y = p._y;
            _z = p._z;
        }

        public void ReplaceWith(double x, double y, double z)
        {
            _x = x;
            _y = y;
            _z = z;
        }

        /// <summary>
        /// Componentwise min or max in place. Starting from PointMax and applying the min variants
        /// over a set yields its lower corner; starting from PointMin with the max variants yields
        /// its upper corner.
        /// </summary>
        public void ReplaceWithMinOf(Vector vec)
        {
            _x = BfMath.Min(_x, vec.X);
            _y = BfMath.Min(_y, vec.Y);
            _z = BfMath.Min(_z, vec.Z);
        }

        public void ReplaceWithMaxOf(Vector vec)
        {
            _x = BfMath.Max(_x, vec.X);
            _y = BfMath.Max(_y, vec.Y);
            _z = BfMath.Max(_z, vec.Z);
        }

        public Point ReplaceWithMinOfThisAnd(Point vec)
        {
            _x = BfMath.Min(_x, vec._x);
            _y = BfMath.Min(_y, vec._y);
            _z = BfMath.Min(_z, vec._z);

            return this;
        }

        public Point ReplaceWithMaxOfThisAnd(Point vec)
        {
            _x = BfMath.Max(_x, vec._x);
            _y = BfMath.Max(_y, vec._y);
            _z = BfMath.Max(_z, vec._z);

            return this;
        }

        public Point ReplaceWithMinOfThisAnd(double x, double y, double z)
        {
            _x = BfMath.Min(_x, x);
            _y = BfMath.Min(_y, y);
            _z = BfMath.Min(_z, z);

            return this;
        }

        public Point ReplaceWithMaxOfThisAnd(double x, double y, double z)
        {
            _x = BfMath.Max(_x, x);
            _y = BfMath.Max(_y, y);
            _z = BfMath.Max(_z, z);

            return this;
        }

        /// <summary>
        /// These overloads ignore the current value and overwrite this point with the componentwise
        /// extreme of the arguments.
        /// </summary>
        public Point ReplaceWithMinOf(Point a, Point b)
        {
            _x = BfMath.Min(a._x, b._x);
            _y = BfMath.Min(a._y, b._y);
            _z = BfMath.Min(a._z, b._z);

            return this;
        }

        public Point ReplaceWithMaxOf(Point a, Point b)
        {
            _x = BfMath.Max(a._x, b._x);
            _y = BfMath.Max(a._y, b._y);
            _z = BfMath.Max(a._z, b._z);

            return this;
        }

        public Point ReplaceWithMinOf(Point a, Point b, Point c)
        {
            _x = BfMath.Min(a._x, b._x, c._x);
            _y = BfMath.Min(a._y, b._y, c._y);
            _z = BfMath.Min(a._z, b._z, c._z);

            return this;
        }

        public Point ReplaceWithMaxOf(Point a, Point b, Point c)
        {
            _x = BfMath.Max(a._x, b._x, c._x);
            _y = BfMath.Max(a._y, b._y, c._y);
            _z = BfMath.Max(a._z, b._z, c._z);

            return this;
        }

        public override string ToString()
        {
            // string.Format without a culture uses the current culture, so the decimal separator
            // can differ between machines.
            return string.Format("[{0}, {1}, {2}]", _x, _y, _z);
        }

        public Point Reverse()
        {
            _x = -_x;
            _y = -_y;
            _z = -_z;
            return this;
        }

        public void Clear()
        {
            _x = 0;
            _y = 0;
            _z = 0;
        }

        /// <summary>
        /// Independent copy, useful before calling in-place members such as Scale or ReplaceWith on
        /// a shared point.
        /// </summary>
        public Point Clone()
        {
            return new Point(this);
        }

        /// <summary>
        /// Not clamped: amount 0 gives start, 1 gives end, and values outside [0, 1] extrapolate.
        /// Example: 0.25 between (0,0,0) and (4,0,0) gives (1,0,0).
        /// </summary>
        public static Point Lerp(Point start, Point end, double amount)
        {
            return start + amount * (end - start);
        }

        public Point PointwiseMultiply(Point b)
        {
            return new Point(_x * b._x, _y * b._y, _z * b._z);
        }

        /// <summary>
        /// Adding or subtracting a double shifts every coordinate by that amount.
        /// </summary>
        public static Vector operator -(Point a, Point b)
        {
            return new Vector(a._x - b._x, a._y - b._y, a._z - b._z);
        }

        public static Point operator -(Point a, Vector b)
        {
            return new Point(a._x - b.X, a._y - b.Y, a._z - b.Z);
        }

        public static Point operator -(Point a, NormalVector b)
        {
            return new Point(a._x - b.X, a._y - b.Y, a._z - b.Z);
        }

        public static Point operator -(Point a, double b)
        {
            return new Point(a._x - b, a._y - b, a._z - b);
        }

        public static Point operator -(double b, Point a)
        {
            return new Point(b - a._x, b - a._y, b - a._z);
        }

        public static Point operator -(Point a)
        {
            return new Point(-a._x, -a._y, -a._z);
        }

        public static Vector operator +(Point a, Point b)
        {
            return new Vector(a._x + b._x, a._y + b._y, a._z + b._z);
        }

        public static Point operator +(Point a, Vector b)
        {
            return new Point(a._x + b.X, a._y + b.Y, a._z + b.Z);
        }

        public static Point operator +(Point a, NormalVector b)
        {
            return new Point(a._x + b.X, a._y + b.Y, a._z + b.Z);
        }

        public static Point operator +(Point a, double b)
        {
            return new Point(a._x + b, a._y + b, a._z + b);
        }

        public static Point operator +(double b, Point a)
        {
            return new Point(a._x + b, a._y + b, a._z + b);
        }

        /// <summary>
        /// Point times Point, NormalVector or Vector is a dot product returning a double; only
        /// multiplying by a double scales the point.
        /// </summary>
        public static double operator *(Point a, Point b)
        {
            return a._x * b._x + a._y * b._y + a._z * b._z;
        }

        public static double operator *(Point a, NormalVector b)
        {
            return a._x * b.X + a._y * b.Y + a._z * b.Z;
        }

        public static double operator *(Point a, Vector b)
        {
            return a._x * b.X + a._y * b.Y + a._z * b.Z;
        }

        public static Point operator *(double a, Point b)
        {
            return new Point(b._x * a, b._y * a, b._z * a);
        }

        public static Point operator *(Point a, double b)
        {
            return new Point(a._x * b, a._y * b, a._z * b);
        }

        public static Point operator /(Point a, double b)
        {
            return new Point(a._x / b, a._y / b, a._z / b);
        }

        /// <summary>
        /// Indexes 0, 1 and 2 map to X, Y and Z; any other index throws ArgumentException rather
        /// than IndexOutOfRangeException.
        /// </summary>
        public double this[int index]
        {
            get
            {
                if (index == 0) return _x;
                if (index == 1) return _y;
                if (index == 2) return _z;
                throw new ArgumentException("Index out of range");
            }
            set
            {
                if (index == 0) _x = value;
                else if (index == 1) _y = value;
                else if (index == 2) _z = value;
                else throw new ArgumentException("Index out of range");
            }
        }

        /// <summary>
        /// Compares the per-axis absolute difference against 1e-06. The tolerance makes equality
        /// non-transitive: 0 equals 0.8e-6 and 0.8e-6 equals 1.6e-6, but 0 does not equal 1.6e-6.
        /// </summary>
        public override bool Equals(object obj)
        {
            // If parameter is null return false.
            if (!(obj is Point a))
            {
                return false;
            }

            // Return true if the fields match:
            return System.Math.Abs(_x - a._x) < 1e-06 &&
                   System.Math.Abs(_y - a._y) < 1e-06 &&
                   System.Math.Abs(_z - a._z) < 1e-06;
        }

        public override int GetHashCode()
        {
            // As for Transform and JointSet: tolerance-based equality cannot be hashed
            // consistently, so a constant hash keeps equal points in the same bucket.
            return 0;
        }

        /// <summary>
        /// Two nulls are equal and null against a point is not; Equals handles a null right side.
        /// </summary>
        public static bool operator ==(Point leftParam, Point rightParam)
        {
            if (leftParam is null)
                return rightParam is null;

            return leftParam.Equals(rightParam);
        }

        public static bool operator !=(Point leftParam, Point rightParam)
        {
            return !(leftParam == rightParam);
        }

        /// <summary>
        /// Narrows each coordinate to float, so a round trip through this message loses precision
        /// beyond about seven significant digits.
        /// </summary>
        public LanreFen.HW.Common.Point ToProto()
        {
            return new LanreFen.HW.Common.Point {
                X = (float)X, 
                Y = (float)Y, 
                Z = (float)Z
            };
        }

        /// <summary>
        /// A null message converts to a null Point.
        /// </summary>
        public static implicit operator Point(LanreFen.HW.Common.Point p)
        {
            return p == null ? null : new Point(p.X, p.Y, p.Z);
        }

        /// <summary>
        /// Widens float to double; Point3F is a value type, so no null check is needed.
        /// </summary>
        public static implicit operator Point(Point3F p)
        {
            return new Point(p.X, p.Y, p.Z);
        }

        /// <summary>
        /// Narrows to float like ToProto; a null Point throws NullReferenceException when X is
        /// read.
        /// </summary>
        public static implicit operator Point3F(Point p)
        {
            return new Point3F((float)p.X, (float)p.Y, (float)p.Z);
        }
    }
}
