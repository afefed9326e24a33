/*
 * Turns a plane cut of the CAD model into an ordered list of section points. generateAsync runs
 * generate on a worker thread: each cut point becomes a raw point, the nose and tail are chosen
 * among the raw points, then one pass in cut order keeps or drops each point and calls fillIn to
 * insert interpolated points between consecutive kept ones. The settings are plain properties read
 * during the run, so they must be set before the call, and NosePoint and TailPoint are overwritten
 * with the chosen raw points when it ends.
 */
namespace CytaVik.CustomCommands.Blade
{
    using System;
    using System.Collections.Generic;
    using System.Threading;
    using System.Threading.Tasks;
    using CytaVik.Toolkit.Cad;
    using CytaVik.Toolkit.Features;
    using CytaVik.Toolkit.MathTools;
    using CytaVik.Toolkit.PartProgram;

    /// <summary>
    /// Cuts the CAD model with a plane and makes the section's nominal points: the cut's points thinned to at least
    /// MinDistance apart (within RadialZone of the nose or tail every point stays) and filled in where two are more
    /// than MaxDistance apart (when it is set), and the nose and tail found
    /// (nearest to the given ones, else the extreme point on the NosePointPosition side and the point farthest from it).
    /// </summary>
    public class BladeSectionPointsGenerator
    {
        private readonly ICADManager m_CADManager;

        public BladeSectionPointsGenerator(ICADManager cadManager)
        {
            m_CADManager = cadManager;
        }

        public Point3 PlaneAncher { get; set; }
        public Point3 PlaneVector { get; set; }
        public double MaxDistance { get; set; }
        public double MinDistance { get; set; }
        public AxisEnum NosePointPosition { get; set; }
        public MEASUREMENT_UNITS Unit { get; set; }
        public BladeSectionPoint NosePoint { get; set; }
        public BladeSectionPoint TailPoint { get; set; }
        public SectionTypeEnum NoseEndType { get; set; }
        public SectionTypeEnum TailEndType { get; set; }
        public double RadialZone { get; set; }
        public double TessellationFactor { get; set; }

        /// <summary>
        /// Passing ct to Task.Run means a token that is already cancelled gives a cancelled task
        /// without running generate; a later cancel is seen by the check in the conversion loop.
        /// </summary>
        public Task<BladeSectionPoints> generateAsync(CancellationToken ct) => Task.Run(() => generate(ct), ct);

        private BladeSectionPoints generate(CancellationToken ct)
        {
            IList<IPoint> cut = m_CADManager.CutCAD(PlaneAncher, PlaneVector, TessellationFactor);
            // A null or empty cut returns null rather than an empty list, and this check gives the
            // nearest, farthest and extreme helpers a non-empty list to start from.
            if (cut == null || cut.Count == 0) return null;
            var raw = new List<BladeSectionPoint>();
            foreach (IPoint point in cut)
            {
                ct.ThrowIfCancellationRequested();
                raw.Add(new BladeSectionPoint(point.TheoCentroid.X, point.TheoCentroid.Y, point.TheoCentroid.Z,
                    point.TheoVector.X, point.TheoVector.Y, point.TheoVector.Z));
            }

            // Given nose or tail points snap to the closest raw point, so the chosen ones are
            // objects of raw and the reference tests point == nose and point == tail in the filter
            // below can match.
            BladeSectionPoint nose = NosePoint != null ? nearest(raw, NosePoint) : extreme(raw);
            BladeSectionPoint tail = TailPoint != null ? nearest(raw, TailPoint) : farthest(raw, nose);
            var points = new BladeSectionPoints();
            BladeSectionPoint last = null;
            foreach (var point in raw)
            {
                bool nearEnd = point.Center.DistanceTo(nose.Center) <= RadialZone || point.Center.DistanceTo(tail.Center) <= RadialZone;
                // Distance is measured to the last kept point, not the previous raw one: with
                // MinDistance 1 and raw points at 0, 0.4, 0.8 and 1.2 along a line, only 0 and 1.2
                // are kept. The first point, the nose, the tail and anything within RadialZone of
                // either are kept whatever the spacing.
                if (last == null || nearEnd || point == nose || point == tail || point.Center.DistanceTo(last.Center) >= MinDistance)
                {
                    // Filling happens only between consecutive kept points, and a MaxDistance of
                    // zero or below adds nothing.
                    if (last != null && MaxDistance > 0) fillIn(points, last, point);
                    points.Add(point);
                    last = point;
                }
            }
            NosePoint = nose;
            TailPoint = tail;
            return points;
        }

        /// <summary>Points on the straight run from one point to the next, at most MaxDistance apart.</summary>
        private void fillIn(BladeSectionPoints points, BladeSectionPoint from, BladeSectionPoint to)
        {
            // Example: a gap of 2.5 with MaxDistance 1 gives steps 3, so points at t = 1/3 and 2/3
            // are added and each gap becomes about 0.83; a gap at or under MaxDistance gives steps
            // 1 and adds nothing.
            int steps = (int)Math.Ceiling(from.Center.DistanceTo(to.Center) / MaxDistance);
            for (int k = 1; k < steps; k++)
            {
                double t = (double)k / steps;
                points.Add(new BladeSectionPoint(from.X + t * (to.X - from.X), from.Y + t * (to.Y - from.Y), from.Z + t * (to.Z - from.Z),
                    from.I + t * (to.I - from.I), from.J + t * (to.J - from.J), from.K + t * (to.K - from.K)));
            }
        }

        private static BladeSectionPoint nearest(List<BladeSectionPoint> points, BladeSectionPoint to)
        {
            BladeSectionPoint best = points[0];
            foreach (var point in points)
            {
                if (point.Center.DistanceTo(to.Center) < best.Center.DistanceTo(to.Center)) best = point;
            }
            return best;
        }

        private static BladeSectionPoint farthest(List<BladeSectionPoint> points, BladeSectionPoint from)
        {
            BladeSectionPoint best = points[0];
            foreach (var point in points)
            {
                if (point.Center.DistanceTo(from.Center) > best.Center.DistanceTo(from.Center)) best = point;
            }
            return best;
        }

        private BladeSectionPoint extreme(List<BladeSectionPoint> points)
        {
            Func<BladeSectionPoint, double> along;
            switch (NosePointPosition)
            {
                case AxisEnum.XMinus: along = p => -p.X; break;
                case AxisEnum.YPlus: along = p => p.Y; break;
                case AxisEnum.YMinus: along = p => -p.Y; break;
                // XPlus and every other axis value fall to the default and use +X.
                default: along = p => p.X; break;
            }
            BladeSectionPoint best = points[0];
            foreach (var point in points)
            {
                // The strict comparison keeps the first point met among equal values.
                if (along(point) > along(best)) best = point;
            }
            return best;
        }
    }
}
