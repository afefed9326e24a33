/*
 * Models a straight segment between two points and answers projection, containment, parallelism,
 * closest-point, intersection and overlap queries about it. Each constructor ends in the private
 * one that caches the direction vector, length, squared length and whether the length is zero.
 * Because these fields are readonly, Flip, ProjectOnPlane and the transform operator each build a
 * new segment. Most queries express positions as a ratio along this segment, 0 at Start and 1 at
 * End, which is then clamped or compared against [0, 1]. ComputeClosestPoint dispatches to the
 * collinear and parallel helpers, and both of those reuse the collinear intersection routine.
 */
using System;
using System.Collections.Generic;
using System.Linq;

namespace LanreFen.BlueFire.Core.Math
{
    public class Segment
    {
        #region fields

        /// <summary>
        /// Vector runs from Start to End, and Length and LengthSquare measure it. IsPoint is set
        /// when BfMath treats Length as zero.
        /// </summary>
        public readonly Point Start;
        public readonly Point End;
        public readonly Vector Vector;
        public readonly double Length;
        public readonly double LengthSquare;
        public readonly bool IsPoint;

        #endregion

        #region properties

        /// <summary>
        /// Recomputed on each access rather than cached.
        /// </summary>
        public Point Middle => Start.ComputeMiddlePoint(End);

        #endregion

        #region ctors

        /// <summary>
        /// The only constructor that assigns the fields. Flip calls it directly so that it can
        /// reuse the lengths already known.
        /// </summary>
        private Segment(Point start, Vector vector, Point end, double length, double lengthSquare)
        {
            Start = start;
            Vector = vector;
            End = end;
            Length = length;
            LengthSquare = lengthSquare;
            IsPoint = BfMath.IsZero(Length);
        }

        private Segment(Point start, Vector vector, Point end)
            : this(start, vector, end, vector.Length, vector.LengthSquare) { }

        public Segment(Point start, Point end)
            : this(start, end - start, end) { }

        public Segment(Point start, Vector vector)
            : this(start, vector, start + vector) { }

        /// <summary>
        /// Places the segment so that it ends at end, with Start = end - vector.
        /// </summary>
        public Segment(Vector vector, Point end)
            : this(end - vector, vector, end) { }

        /// <summary>
        /// Uses only the first and last points and ignores any in between; an empty list throws
        /// from First.
        /// </summary>
        public Segment(IReadOnlyList<Point> points)
            : this(points.First(), points.Last()) { }

        #endregion

        #region methods

        public List<Point> ToList()
        {
            return new List<Point>(2) { Start, End };
        }

        /// <summary>
        /// Swaps the ends and negates the vector while reusing the cached lengths. The result
        /// equals this segment under Equals.
        /// </summary>
        public Segment Flip()
        {
            return new Segment(End, -Vector, Start, Length, LengthSquare);
        }

        /// <summary>
        /// Both endpoints of segment must lie on this segment's infinite line. The test checks that
        /// the vectors from them to Start are parallel to Vector, using the fixed threshold 1e-06.
        /// A zero vector, which occurs where endpoints coincide, counts as parallel.
        /// </summary>
        public bool AreCollinear(Segment segment)
        {
            return AreParallel(Start - segment.Start, 1e-06)
                && AreParallel(Start - segment.End, 1e-06);
        }

        public bool AreParallel(Segment segment, double threshold = 1e-06)
        {
            return AreParallel(segment.Vector, threshold);
        }

        /// <summary>
        /// A zero-length argument counts as parallel. Otherwise |a×b|² &lt; t²|a|²|b|² means the
        /// sine of the angle between the two is below the threshold, so opposite directions also
        /// pass. A zero-length Vector on this side fails the test for any nonzero argument.
        /// </summary>
        public bool AreParallel(Vector vector, double threshold = 1e-06)
        {
            if (BfMath.IsZero(vector.LengthSquare))
            {
                return true;
            }

            return Vector.CrossP(vector).LengthSquare < threshold * threshold * LengthSquare * vector.LengthSquare;
        }

        /// <summary>
        /// Returns the point on this segment nearest to segment and sets distance to the gap
        /// between them. The zero-length and parallel cases are handled first, so the general
        /// branch divides by a nonzero determinant.
        /// </summary>
        public Point ComputeClosestPoint(Segment segment, out double distance, double threshold = 1e-06)
        {
            if (IsPoint && segment.IsPoint)
            {
                distance = Start.DistanceToPoint(segment.Start);
                return Start;
            }
            if (IsPoint)
            {
                var pt = Start;
                var proj = segment.ProjectOnSegment(pt);
                distance = pt.DistanceToPoint(proj);
                return pt;
            }
            if (segment.IsPoint)
            {
                var pt = segment.Start;
                var proj = ProjectOnSegment(pt);
                distance = pt.DistanceToPoint(proj);
                return proj;
            }
            if (AreParallel(segment, threshold))
            {
                // A parallel segment whose start lies on this line is collinear; otherwise the two
                // lines are distinct.
                if (AreParallel(Start - segment.Start, 1e-06))
                {
                    return ComputeClosestPointForCollinear(segment, out distance);
                }

                return ComputeClosestPointForParallel(segment, out distance);
            }

            // The ratio is ((u·v)(v·w) − |v|²(u·w)) / (|u|²|v|² − (u·v)²), with u and v the two
            // directions and w = Start − segment.Start. For this (0,0,0)–(2,0,0) and segment
            // (1,−1,1)–(1,1,1), the formula gives 0.5, p = (1,0,0), q = (1,0,1) and a distance of
            // 1.
            var product = Vector * segment.Vector;
            var constant = (Start - segment.Start) / (LengthSquare * segment.LengthSquare - product * product);
            // The Vector-by-Vector product is a dot product, so the ratio is a scalar parameter
            // along this segment.
            var firstRatio = -(segment.LengthSquare * Vector - product * segment.Vector) * constant;
            // GetPointByRatio clamps the ratio to the endpoints, so the pair is then refined by
            // projecting onto the other segment and back.
            var p = GetPointByRatio(firstRatio);
            var q = segment.ProjectOnSegment(p);
            p = ProjectOnSegment(q);
            distance = (p - q).Length;
            return p;
        }

        /// <summary>
        /// A ratio outside [0, 1] clamps to the nearer end; inside that range the point is
        /// interpolated linearly, so 0.25 on (0,0,0)–(4,0,0) gives (1,0,0).
        /// </summary>
        public Point GetPointByRatio(double ratio)
        {
            if (ratio < 0)
            {
                return Start;
            }

            if (ratio > 1)
            {
                return End;
            }

            return (Start * (1.0 - ratio) + ratio * End).ToPoint();
        }

        /// <summary>
        /// On overlap the distance is zero and the returned point is the start of the shared part.
        /// On a gap, the gap segment either starts at this segment's End or ends at its Start.
        /// Projecting its Start therefore returns the end of this segment that faces the other, and
        /// the gap's Length is the distance.
        /// </summary>
        public Point ComputeClosestPointForCollinear(Segment segment, out double distance)
        {
            var intersect = CalculateSegmentSegmentIntersectionIfCollinear(segment, out var interSeg);
            distance = intersect ? 0.0 : interSeg.Length;
            return ProjectOnSegment(interSeg.Start);
        }

        /// <summary>
        /// Projects segment onto this line to test whether their spans overlap along it. If they
        /// do, the returned point lies on the shared span and distance is the spacing between the
        /// two parallel lines. Otherwise the end of this segment nearer to segment.Start is
        /// returned, with distance to segment's nearer endpoint.
        /// </summary>
        public Point ComputeClosestPointForParallel(Segment segment, out double distance)
        {
            var projectedSegment = ProjectOnSegmentLine(segment);
            if (CalculateSegmentSegmentIntersectionIfCollinear(projectedSegment, out var interSeg))
            {
                distance = interSeg.Start.DistanceToPoint(segment.ProjectOnLine(interSeg.Start));
                return interSeg.Start;
            }

            var closest = Start.SquaredDistanceToPoint(segment.Start) < End.SquaredDistanceToPoint(segment.Start)
                ? Start
                : End;
            distance = segment.DistanceToClosestBoundary(closest);
            return closest;
        }

        /// <summary>
        /// Comparing squared distances needs only one square root; a tie returns the distance to
        /// Start.
        /// </summary>
        public double DistanceToClosestBoundary(Point point)
        {
            var dS = Start.SquaredDistanceToPoint(point);
            var dE = End.SquaredDistanceToPoint(point);
            if (dE < dS)
                return BfMath.Sqrt(dE);
            return BfMath.Sqrt(dS);
        }

        /// <summary>
        /// Projects both endpoints, and the new segment recomputes its cached lengths, which may be
        /// shorter.
        /// </summary>
        public Segment ProjectOnPlane(Point pointOnPlane, NormalVector planeNormal)
        {
            return new Segment(
                Start.ProjectOnPlane(pointOnPlane, planeNormal),
                End.ProjectOnPlane(pointOnPlane, planeNormal));
        }

        /// <summary>
        /// Requires a nonzero Length, since the ratio divides by it. Returns the foot of the
        /// perpendicular when it lies within the segment, and otherwise the nearer end.
        /// </summary>
        public Point ProjectOnSegment(Point point)
        {
            var pointLine = ProjectOnLine(point);
            var lineRatio = ComputeRatioForPointInLine(pointLine);
            if (lineRatio < 0)
            {
                return Start;
            }

            if (lineRatio > 1)
            {
                return End;
            }

            return pointLine;
        }

        /// <summary>
        /// Each endpoint is clamped on its own, so a segment lying wholly past one end collapses to
        /// a zero-length segment at that end.
        /// </summary>
        public Segment ProjectOnSegment(Segment segment)
        {
            return new Segment(
                ProjectOnSegment(segment.Start),
                ProjectOnSegment(segment.End));
        }

        private Point ProjectOnLine(Point point)
        {
            return point.ProjectOnLine(Start, Vector.ToNormal());
        }

        /// <summary>
        /// Unlike ProjectOnSegment, this does not clamp the endpoints, so the result can extend
        /// beyond this segment.
        /// </summary>
        public Segment ProjectOnSegmentLine(Segment segment)
        {
            return new Segment(
                ProjectOnLine(segment.Start),
                ProjectOnLine(segment.End));
        }

        /// <summary>
        /// Checks only the position along the line, with inclusive bounds and no tolerance. The
        /// point is taken to be on the line already.
        /// </summary>
        public bool ContainsPointAlreadyInLine(Point point)
        {
            var ratio = ComputeRatioForPointInLine(point);
            return 0 <= ratio && ratio <= 1;
        }

        /// <summary>
        /// Divides the signed distance along the line from Start by Length, giving 0 at Start, 1 at
        /// End and below 0 before Start. A signed distance of 1 on a segment of Length 4 gives
        /// 0.25.
        /// </summary>
        public double ComputeRatioForPointInLine(Point point)
        {
            return point.SignedDistanceAlongLine(Start, Vector.ToNormal()) / Length;
        }

        private bool IsInLine(Point point)
        {
            return BfMath.IsZero(point.DistanceToLine(Start, Vector.ToNormal()));
        }

        /// <summary>
        /// Requires both that the point lies on the infinite line and that its ratio is in [0, 1].
        /// </summary>
        public bool Contains(Point point)
        {
            return IsInLine(point) && ContainsPointAlreadyInLine(point);
        }

        public bool CalculateSegmentOnePointIntersectionIfSkewed(Segment segment2, out Point intersection)
        {
            return CalculateSegmentSegmentOnePointIntersectionIfSkewed(this, segment2, out intersection);
        }

        #region static

        /// <summary>
        /// The ratio along r is ((q−p)×s)·(r×s)/|r×s|², and the ratio along s is
        /// ((q−p)×r)·(r×s)/|r×s|². Parallel directions give a zero cross product and return false.
        /// The two resulting points must also coincide, which rejects 3D lines that pass without
        /// meeting. For p = (0,0,0), r = (2,0,0), q = (1,−1,0) and s = (0,2,0), both ratios are 0.5
        /// and the intersection is (1,0,0). Raising q to z = 1 keeps the ratios, but the points
        /// then differ and the result is false.
        /// </summary>
        public static bool CalculateSegmentSegmentOnePointIntersectionIfSkewed(
            Point p, Vector r,
            Point q, Vector s,
            out Point intersection)
        {
            var cross = r.CrossP(s);
            var crossSquare = cross.LengthSquare;
            if (BfMath.IsBiggerZero(crossSquare))
            {
                var vector = q - p;
                var constant = cross / crossSquare;
                var ratio1 = vector.CrossP(s) * constant;
                if (BfMath.IsSmallerZero(ratio1) || BfMath.Bigger(ratio1, 1))
                {
                    intersection = null;
                    return false;
                }
                var ratio2 = vector.CrossP(r) * constant;
                if (BfMath.IsSmallerZero(ratio2) || BfMath.Bigger(ratio2, 1))
                {
                    intersection = null;
                    return false;
                }

                var firstPoint = p + ratio1 * r;
                var secondPoint = q + ratio2 * s;
                if (firstPoint == secondPoint)
                {
                    intersection = secondPoint;
                    return true;
                }
            }

            intersection = null;
            return false;
        }
        /// <summary>
        /// Turns each endpoint pair into a start point and a direction vector.
        /// </summary>
        public static bool CalculateSegmentSegmentOnePointIntersectionIfSkewed(
            Point segment1Point1, Point segment1Point2,
            Point segment2Point1, Point segment2Point2,
            out Point intersection)
        {
            return CalculateSegmentSegmentOnePointIntersectionIfSkewed(
                segment1Point1, segment1Point2 - segment1Point1,
                segment2Point1, segment2Point2 - segment2Point1, out intersection);
        }
        public static bool CalculateSegmentSegmentOnePointIntersectionIfSkewed(
            Segment segment1, Segment segment2,
            out Point intersection)
        {
            return CalculateSegmentSegmentOnePointIntersectionIfSkewed(
                segment1.Start, segment1.Vector,
                segment2.Start, segment2.Vector, out intersection);
        }

        /// <summary>
        /// Assumes the segments are collinear and measures both of segment2's endpoints as ratios
        /// along segment1, so segment1 must not have zero length. After sorting, start holds the
        /// smaller ratio, and reordered records that this ratio came from segment2.End.
        /// </summary>
        public static bool CalculateSegmentSegmentIntersectionIfCollinear(
            Segment segment1,
            Segment segment2,
            out Segment intersection)
        {
            var start = segment1.ComputeRatioForPointInLine(segment2.Start);
            var end = segment1.ComputeRatioForPointInLine(segment2.End);
            var reordered = end < start;
            if (reordered)
            {
                var temp = end;
                end = start;
                start = temp;
            }

            // startSmallerZero holds when segment2 lies wholly before segment1, with its larger
            // ratio below 0. startBiggerOne holds when it lies wholly after, with its smaller
            // ratio above 1.
            var startSmallerZero = BfMath.Smaller(end, 0);
            var startBiggerOne = BfMath.Bigger(start, 1);
            if (startSmallerZero || startBiggerOne)
            {
                // The gap runs in segment1's direction, either from segment2's facing end to
                // segment1.Start or from segment1.End to segment2's facing end.
                intersection = startSmallerZero
                    ? new Segment(reordered ? segment2.Start : segment2.End, segment1.Start)
                    : new Segment(segment1.End, reordered ? segment2.End : segment2.Start);
                return false;
            }

            //Completely overlap
            if (BfMath.SmallerOrEqual(start, 0) && BfMath.BiggerOrEqual(end, 1))
            {
                intersection = segment1;
                return true;
            }

            // A segment2 strictly inside segment1 is returned unchanged and keeps its own
            // direction.
            if (BfMath.Bigger(start, 0) && BfMath.Smaller(end, 1))
            {
                intersection = segment2;
                return true;
            }

            // The remaining cases overlap one end. If the larger ratio is below 1, the shared part
            // runs from segment1.Start to that endpoint; otherwise it runs from the smaller-ratio
            // endpoint to segment1.End. For (0,0,0)–(4,0,0) and (6,0,0)–(2,0,0), the ratios 1.5
            // and 0.5 are swapped, and the result is (2,0,0)–(4,0,0).
            if (BfMath.Smaller(end, 1))
            {
                intersection = new Segment(segment1.Start, reordered ? segment2.Start : segment2.End);
                return true;
            }

            intersection = new Segment(reordered ? segment2.End : segment2.Start, segment1.End);
            return true;
        }

        public bool CalculateSegmentSegmentIntersectionIfCollinear(
            Segment segment,
            out Segment intersection)
        {
            return CalculateSegmentSegmentIntersectionIfCollinear(this, segment, out intersection);
        }

        #endregion

        #region overlap

        /// <returns>True if positive overlapping</returns>
        public bool CalculateSignedOverlapIfCollinear(Segment segment, out double overlap, out Segment intersection)
        {
            // When the segments are apart, overlap is minus the gap length, so a gap of 2 gives
            // −2.
            if (CalculateSegmentSegmentIntersectionIfCollinear(this, segment, out intersection))
            {
                overlap = intersection.Length;
                return true;
            }
            else
            {
                overlap = -intersection.Length;
                return false;
            }
        }

        /// <summary>
        /// Reports zero rather than a negative value when the segments are apart.
        /// </summary>
        public bool CalculateOverlapIfCollinear(Segment segment, out double overlap)
        {
            if (CalculateSegmentSegmentIntersectionIfCollinear(this, segment, out var intersection))
            {
                overlap = intersection.Length;
                return true;
            }
            else
            {
                overlap = 0;
                return false;
            }
        }

        #endregion

        #endregion

        #region overloading

        /// <summary>
        /// Transforms both endpoints, and the new segment computes its cached fields from the
        /// transformed ends.
        /// </summary>
        public static Segment operator *(Transform tf, Segment segment)
        {
            return new Segment(tf * segment.Start, tf * segment.End);
        }

        /// <summary>
        /// s == null calls the overloaded operator, which for a non-null s calls s.Equals(null).
        /// That call stops at this same check, so no recursion occurs.
        /// </summary>
        public override bool Equals(object obj)
        {
            var s = obj as Segment;
            if (s == null) return false;

            // Endpoint order is ignored. GetHashCode is order-independent as well, so a segment and
            // its flip hash the same.
            return (Start == s.Start && End == s.End) || (Start == s.End && End == s.Start);
        }

        public override int GetHashCode()
        {
            var hashCode = 1753160635;
            // Combines the endpoint hashes independently of their order.
            hashCode = hashCode * -1521134295 + (Start.GetHashCode() ^ End.GetHashCode());
            return hashCode;
        }

        /// <summary>
        /// Two nulls are equal, and a null on the left alone is unequal. Otherwise Equals decides,
        /// ignoring endpoint order.
        /// </summary>
        public static bool operator ==(Segment leftParam, Segment rightParam)
        {
            if (leftParam is null)
            {
                return rightParam is null;
            }

            return leftParam.Equals(rightParam);
        }

        public static bool operator !=(Segment leftParam, Segment rightParam)
        {
            return !(leftParam == rightParam);
        }

        /// <summary>
        /// Uses Point's own string form for each end.
        /// </summary>
        public override string ToString()
        {
            return Start + " -> " + End;
        }

        #endregion
    }
}
