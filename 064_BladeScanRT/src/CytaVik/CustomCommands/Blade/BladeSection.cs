/*
 * Holds one blade section's settings and ordered points, and reports every change of a setting
 * with both its old and new value so that an editor can undo it. Scalar settings live in one
 * dictionary keyed by property name. get returns the type's default for a key never set, and set
 * stores a value only when it differs, then raises SectionPropertyChanged followed by
 * PropertyChanged. Nose and tail are 1-based indices into Points, where 0 or an out-of-range
 * number means no point. The geometric operations fix those indices from recorded CAD points,
 * orient or rebuild the point vectors, and derive the skew angle from the plane normal; copyFrom
 * and Clone deep-copy the points.
 */
namespace CytaVik.CustomCommands.Blade
{
    using System;
    using System.Collections.Generic;
    using System.ComponentModel;
    using CytaVik.Toolkit.MathTools;

    /// <summary>
    /// A nominal blade section as the nominal editor holds it: its name and height, its points in order around it,
    /// the nose and tail (1-based point indices and end types), the scan zones and the skew.
    /// </summary>
    public class BladeSection : INotifyPropertyChanged, ICloneable
    {
        /// <summary>A section value changed; the old value lets the editor undo it.</summary>
        public class SectionPropertyChangedEventArgs : EventArgs
        {
            public SectionPropertyChangedEventArgs(string propertyName, object newValue, object oldValue)
            {
                PropertyName = propertyName;
                NewValue = newValue;
                OldValue = oldValue;
            }

            public string PropertyName { get; }
            public object NewValue { get; }
            public object OldValue { get; }
        }

        /// <summary>
        /// Keys are property names; a key not yet in the dictionary reads as the default, so for
        /// example NosePointIndex1 is 0, meaning no point, until set.
        /// </summary>
        private readonly Dictionary<string, object> m_Values = new Dictionary<string, object>();
        private BladeSectionPoints m_Points = new BladeSectionPoints();

        public BladeSection(string name) : this(name, 0.0)
        {
        }

        public BladeSection(string name, double height)
        {
            // Written straight into the dictionary, so construction raises no change events.
            m_Values["Name"] = name;
            m_Values["Height"] = height;
        }

        public event EventHandler<SectionPropertyChangedEventArgs> SectionPropertyChanged;

        public event PropertyChangedEventHandler PropertyChanged;

        public string Name { get => get<string>("Name"); set => set("Name", value); }
        public double Height { get => get<double>("Height"); set => set("Height", value); }
        public bool Selected { get => get<bool>("Selected"); set => set("Selected", value); }

        public double CPFastZoneRadius { get => get<double>("CPFastZoneRadius"); set => set("CPFastZoneRadius", value); }
        public double CPFastZonePointDensity { get => get<double>("CPFastZonePointDensity"); set => set("CPFastZonePointDensity", value); }
        public double CPFastZoneScanSpeed { get => get<double>("CPFastZoneScanSpeed"); set => set("CPFastZoneScanSpeed", value); }
        public double CPSlowZoneRadius { get => get<double>("CPSlowZoneRadius"); set => set("CPSlowZoneRadius", value); }
        public double CPSlowZonePointDensity { get => get<double>("CPSlowZonePointDensity"); set => set("CPSlowZonePointDensity", value); }
        public double CPSlowZoneScanSpeed { get => get<double>("CPSlowZoneScanSpeed"); set => set("CPSlowZoneScanSpeed", value); }
        public double CPSlowSpeedZonePercentage { get => get<double>("CPSlowSpeedZonePercentage"); set => set("CPSlowSpeedZonePercentage", value); }

        public SectionTypeEnum NoseEndType { get => get<SectionTypeEnum>("NoseEndType"); set => set("NoseEndType", value); }
        public SectionTypeEnum TailEndType { get => get<SectionTypeEnum>("TailEndType"); set => set("TailEndType", value); }
        public int NosePointIndex1 { get => get<int>("NosePointIndex1"); set => set("NosePointIndex1", value); }
        public int NosePointIndex2 { get => get<int>("NosePointIndex2"); set => set("NosePointIndex2", value); }
        public int TailPointIndex1 { get => get<int>("TailPointIndex1"); set => set("TailPointIndex1", value); }
        public int TailPointIndex2 { get => get<int>("TailPointIndex2"); set => set("TailPointIndex2", value); }
        public bool NoseForceMCL { get => get<bool>("NoseForceMCL"); set => set("NoseForceMCL", value); }
        public bool TailForceMCL { get => get<bool>("TailForceMCL"); set => set("TailForceMCL", value); }

        public BladeConvexSideEnum ConvexSide { get => get<BladeConvexSideEnum>("ConvexSide"); set => set("ConvexSide", value); }
        public double LEChange { get => get<double>("LEChange"); set => set("LEChange", value); }
        public double TEChange { get => get<double>("TEChange"); set => set("TEChange", value); }
        public bool IsSkewed { get => get<bool>("IsSkewed"); set => set("IsSkewed", value); }
        public SkewPlaneCoordinatesEnum SkewPlaneMode { get => get<SkewPlaneCoordinatesEnum>("SkewPlaneMode"); set => set("SkewPlaneMode", value); }

        /// <summary>The nose and tail points a CAD cut found; UpdateNoseTailPointIndex finds them among the points.</summary>
        public BladeSectionPoint RecordedNosePoint1 { get; set; }
        public BladeSectionPoint RecordedNosePoint2 { get; set; }
        public BladeSectionPoint RecordedTailPoint1 { get; set; }
        public BladeSectionPoint RecordedTailPoint2 { get; set; }

        /// <summary>
        /// A null value becomes an empty list, so PointCount and the loops below never meet null;
        /// the change is reported with the old list even when the same list is assigned again.
        /// </summary>
        public BladeSectionPoints Points
        {
            get => m_Points;
            set
            {
                var old = m_Points;
                m_Points = value ?? new BladeSectionPoints();
                NotifyPropertyChanged("Points", m_Points, old);
            }
        }

        public int PointCount => m_Points.Count;

        /// <summary>
        /// Each end point is looked up from its 1-based index, so it is null while the index is 0
        /// or past the end of Points.
        /// </summary>
        public BladeSectionPoint NosePoint1 => pointAt(NosePointIndex1);
        public BladeSectionPoint NosePoint2 => pointAt(NosePointIndex2);
        public BladeSectionPoint TailPoint1 => pointAt(TailPointIndex1);
        public BladeSectionPoint TailPoint2 => pointAt(TailPointIndex2);

        /// <summary>The distance from the nose to the tail (0 without both).</summary>
        public double ChordLength => NosePoint1 != null && TailPoint1 != null ? NosePoint1.Center.DistanceTo(TailPoint1.Center) : 0.0;

        /// <summary>Nose and tail are both marked on points of the section (and their second points where the end has one).</summary>
        public bool IsCompleteSection
            => NosePoint1 != null && TailPoint1 != null && NosePointIndex1 != TailPointIndex1
               && (NoseEndType == SectionTypeEnum.Closed || NosePoint2 != null)
               && (TailEndType == SectionTypeEnum.Closed || TailPoint2 != null);

        /// <summary>Raises SectionPropertyChanged and PropertyChanged for the value.</summary>
        public void NotifyPropertyChanged(string propertyName, object newValue, object oldValue)
        {
            // SectionPropertyChanged goes first, carrying the old value for undo, and then the
            // plain PropertyChanged for bindings.
            SectionPropertyChanged?.Invoke(this, new SectionPropertyChangedEventArgs(propertyName, newValue, oldValue));
            PropertyChanged?.Invoke(this, new PropertyChangedEventArgs(propertyName));
        }

        /// <summary>
        /// Each of these stores and returns the 1-based position of the given point, or 0 for null.
        /// </summary>
        public int SetNosePoint1Index(BladeSectionPoint point) => NosePointIndex1 = indexOf(point);
        public int SetNosePoint2Index(BladeSectionPoint point) => NosePointIndex2 = indexOf(point);
        public int SetTailPoint1Index(BladeSectionPoint point) => TailPointIndex1 = indexOf(point);
        public int SetTailPoint2Index(BladeSectionPoint point) => TailPointIndex2 = indexOf(point);

        /// <summary>Finds the recorded nose and tail points (from a CAD cut) among the points, then marks the point types.</summary>
        public void UpdateNoseTailPointIndex()
        {
            // Only ends with a recorded point are re-indexed; the others keep their current index.
            if (RecordedNosePoint1 != null) NosePointIndex1 = nearest(RecordedNosePoint1);
            if (RecordedNosePoint2 != null) NosePointIndex2 = nearest(RecordedNosePoint2);
            if (RecordedTailPoint1 != null) TailPointIndex1 = nearest(RecordedTailPoint1);
            if (RecordedTailPoint2 != null) TailPointIndex2 = nearest(RecordedTailPoint2);
            // All point types are cleared first, so marks from an earlier call do not stay on
            // points that are no longer at an end.
            foreach (var point in m_Points) point.PointType = BladeSectionPoint.PointTypeEnum.Unknown;
            mark(NosePoint1, BladeSectionPoint.PointTypeEnum.Nose);
            mark(TailPoint1, BladeSectionPoint.PointTypeEnum.Tail);
            // The second point is marked only for an end that is not Closed; a Closed end uses its
            // first index alone.
            if (NoseEndType != SectionTypeEnum.Closed) mark(NosePoint2, BladeSectionPoint.PointTypeEnum.Nose);
            if (TailEndType != SectionTypeEnum.Closed) mark(TailPoint2, BladeSectionPoint.PointTypeEnum.Tail);
        }

        /// <summary>Turns every vector round.</summary>
        public void FlipVector()
        {
            foreach (var point in m_Points) point.FlipVector();
        }

        /// <summary>Points every vector away from the section's centre (a vector pointing inward is turned round).</summary>
        public void UnifyVectorsDirection()
        {
            // With no points there is no centre, and returning here keeps centroid from dividing
            // by zero.
            if (m_Points.Count == 0) return;
            Point3 centre = centroid();
            foreach (var point in m_Points)
            {
                // For example with the centre at the origin, a point at (1, 0, 0) with vector (-1,
                // 0, 0) gives a dot product of -1, so its vector turns to (1, 0, 0).
                if ((point.Center - centre).Dot(point.Vector) < 0.0) point.FlipVector();
            }
        }

        /// <summary>
        /// Sets each vector normal to the section's curve in the section's plane (from the neighbouring points), on the
        /// side the vector pointed to, and one long.
        /// </summary>
        public void CorrectVectors()
        {
            int count = m_Points.Count;
            // A curve normal needs two neighbours and a plane, so sections of fewer than three
            // points are left as they are.
            if (count < 3) return;
            Point3 normal = planeNormal();
            // Points in a line or all at one place give no plane normal, and the vectors are then
            // kept.
            if (normal.Norm() < 1e-12) return;
            for (int i = 0; i < count; i++)
            {
                // Central difference with wrap-around that treats the points as a closed loop: for
                // i = 0 the tangent runs from the last point to the second.
                Point3 tangent = m_Points[(i + 1) % count].Center - m_Points[(i - 1 + count) % count].Center;
                // The cross product of the tangent and the plane normal lies in the plane and
                // across the curve.
                Point3 vector = tangent.Cross(normal);
                // When Normalize returns under 1e-12, for example because both neighbours lie at
                // one place, this point keeps its old vector.
                if (vector.Normalize() < 1e-12) continue;
                // The sign follows the old vector, so each vector stays on the side it pointed to.
                if (vector.Dot(m_Points[i].Vector) < 0.0) vector = -vector;
                m_Points[i].I = vector.X;
                m_Points[i].J = vector.Y;
                m_Points[i].K = vector.Z;
            }
        }

        /// <summary>The tilt of the section's plane from Z toward X, in degrees (0 for a section cut across Z).</summary>
        public double CalculateSkewAngle()
        {
            Point3 normal = planeNormal();
            if (normal.Norm() < 1e-12) return 0.0;
            // The normal is turned toward positive Z, so the angle lies from -90 to 90 degrees
            // whichever way the points run; for example normal (0.5, 0, 0.866) gives atan2(0.5,
            // 0.866) = 30 degrees, and (0, 0, 1) gives 0.
            if (normal.Z < 0.0) normal = -normal;
            return BladeMath.convertRadToDeg(Math.Atan2(normal.X, normal.Z));
        }

        /// <summary>Takes every value and a copy of every point of the other section.</summary>
        public void copyFrom(BladeSection other)
        {
            // Goes through set, so each value that differs raises the change events with its old
            // value; keys that only this section holds keep their values.
            foreach (var pair in other.m_Values)
            {
                set(pair.Key, pair.Value);
            }
            // Recorded points are cloned, so the two sections share no point objects; a null
            // recorded point stays null.
            RecordedNosePoint1 = (BladeSectionPoint)other.RecordedNosePoint1?.Clone();
            RecordedNosePoint2 = (BladeSectionPoint)other.RecordedNosePoint2?.Clone();
            RecordedTailPoint1 = (BladeSectionPoint)other.RecordedTailPoint1?.Clone();
            RecordedTailPoint2 = (BladeSectionPoint)other.RecordedTailPoint2?.Clone();
            // Points is assigned last and always raises a Points change.
            Points = clonePoints(other.m_Points);
        }

        public object Clone()
        {
            // Name and Height go in through the constructor, and copyFrom then fills in everything
            // else.
            var copy = new BladeSection(Name, Height);
            copy.copyFrom(this);
            return copy;
        }

        private static BladeSectionPoints clonePoints(IEnumerable<BladeSectionPoint> points)
        {
            var copy = new BladeSectionPoints();
            foreach (var point in points) copy.Add((BladeSectionPoint)point.Clone());
            return copy;
        }

        /// <summary>
        /// Index 1 is the first point; for example with 40 points, 40 gives the last one and 0 or
        /// 41 give null.
        /// </summary>
        private BladeSectionPoint pointAt(int index) => index >= 1 && index <= m_Points.Count ? m_Points[index - 1] : null;

        /// <summary>
        /// Turns SearchPoint's position into the 1-based numbering that pointAt reads; null maps to
        /// 0, meaning no point.
        /// </summary>
        private int indexOf(BladeSectionPoint point) => point == null ? 0 : m_Points.SearchPoint(point) + 1;

        /// <summary>
        /// Returns the 1-based index of the point closest to the given one, or 0 when there are no
        /// points; on equal distances the earlier point wins because only a strictly smaller
        /// distance replaces the best.
        /// </summary>
        private int nearest(BladeSectionPoint point)
        {
            int best = 0;
            double bestDistance = double.MaxValue;
            for (int i = 0; i < m_Points.Count; i++)
            {
                double distance = m_Points[i].Center.DistanceTo(point.Center);
                if (distance < bestDistance)
                {
                    bestDistance = distance;
                    best = i + 1;
                }
            }
            return best;
        }

        private static void mark(BladeSectionPoint point, BladeSectionPoint.PointTypeEnum type)
        {
            if (point != null) point.PointType = type;
        }

        private Point3 centroid()
        {
            var sum = new Point3();
            foreach (var point in m_Points) sum = sum + point.Center;
            // A plain average of the positions; its only caller returns early on an empty list, as
            // the division needs at least one point.
            return sum / m_Points.Count;
        }

        /// <summary>The normal of the plane the points lie in (Newell's method), one long.</summary>
        private Point3 planeNormal()
        {
            // For the square (0,0,0), (1,0,0), (1,1,0), (0,1,0) only the Z sum is non-zero (it is
            // 2), giving (0, 0, 1); running the points the other way round gives (0, 0, -1).
            var normal = new Point3();
            int count = m_Points.Count;
            for (int i = 0; i < count; i++)
            {
                Point3 a = m_Points[i].Center;
                Point3 b = m_Points[(i + 1) % count].Center;
                normal.X += (a.Y - b.Y) * (a.Z + b.Z);
                normal.Y += (a.Z - b.Z) * (a.X + b.X);
                normal.Z += (a.X - b.X) * (a.Y + b.Y);
            }
            normal.Normalize();
            return normal;
        }

        /// <summary>
        /// A missing key, or a stored value of another type, yields default(T), such as false, 0 or
        /// null.
        /// </summary>
        private T get<T>(string key) => m_Values.TryGetValue(key, out object value) && value is T t ? t : default(T);

        private void set(string key, object value)
        {
            object old = m_Values.TryGetValue(key, out object o) ? o : null;
            // An equal value is not stored and raises no event.
            if (Equals(old, value)) return;
            m_Values[key] = value;
            // A key set for the first time reports its type's default as the old value; for
            // example a first NosePointIndex1 = 5 reports 0, so restoring the old value gives back
            // the unset reading.
            NotifyPropertyChanged(key, value, old ?? defaultOf(value));
        }

        /// <summary>
        /// For a value type Activator gives its zero value (0, false, or the enum member numbered
        /// 0); for null or a reference type the old value is null.
        /// </summary>
        private static object defaultOf(object value) => value != null && value.GetType().IsValueType ? Activator.CreateInstance(value.GetType()) : null;
    }

    /// <summary>The sections of a blade, in order.</summary>
    public class BladeSections : List<BladeSection>
    {
    }
}
