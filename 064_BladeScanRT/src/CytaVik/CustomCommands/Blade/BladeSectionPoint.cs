namespace CytaVik.CustomCommands.Blade
{
    using System;
    using System.Collections.Generic;
    using System.Collections.ObjectModel;
    using System.ComponentModel;
    using System.Runtime.CompilerServices;
    using CytaVik.Toolkit.MathTools;

    /// <summary>
    /// A nominal point of a blade section: position, surface vector and its minus and plus tolerances, with its
    /// marks in the nominal editor (marked for an edit, nose or tail).
    /// </summary>
    public class BladeSectionPoint : INotifyPropertyChanged, ICloneable
    {
        /// <summary>What a point is to its section. The nose is the support point, the tail the direction point.</summary>
        public enum PointTypeEnum
        {
            Unknown = 0,
            Nose = 1,
            SupportPoint = Nose,
            Tail = 2,
            DirectionPoint = Tail
        }

        private double m_X, m_Y, m_Z, m_I, m_J, m_K, m_MTol, m_PTol;
        private bool m_IsMarked;
        private PointTypeEnum m_PointType;

        public BladeSectionPoint()
        {
        }

        public BladeSectionPoint(double x, double y, double z, double i, double j, double k)
        {
            m_X = x; m_Y = y; m_Z = z; m_I = i; m_J = j; m_K = k;
        }

        public BladeSectionPoint(double x, double y, double z, double i, double j, double k, double mTol, double pTol)
            : this(x, y, z, i, j, k)
        {
            m_MTol = mTol;
            m_PTol = pTol;
        }

        public event PropertyChangedEventHandler PropertyChanged;

        public double X { get => m_X; set => set(ref m_X, value); }
        public double Y { get => m_Y; set => set(ref m_Y, value); }
        public double Z { get => m_Z; set => set(ref m_Z, value); }
        public double I { get => m_I; set => set(ref m_I, value); }
        public double J { get => m_J; set => set(ref m_J, value); }
        public double K { get => m_K; set => set(ref m_K, value); }
        public double MTol { get => m_MTol; set => set(ref m_MTol, value); }
        public double PTol { get => m_PTol; set => set(ref m_PTol, value); }
        public bool IsMarked { get => m_IsMarked; set => set(ref m_IsMarked, value); }
        public PointTypeEnum PointType { get => m_PointType; set => set(ref m_PointType, value); }

        /// <summary>The position.</summary>
        public Point3 Center => new Point3(X, Y, Z);

        /// <summary>The surface vector.</summary>
        public Point3 Vector => new Point3(I, J, K);

        public void FlipVector()
        {
            I = -I;
            J = -J;
            K = -K;
        }

        /// <summary>The same position (to 1e-9).</summary>
        public bool IsSamePosition(BladeSectionPoint other)
            => other != null && Math.Abs(X - other.X) < 1e-9 && Math.Abs(Y - other.Y) < 1e-9 && Math.Abs(Z - other.Z) < 1e-9;

        public object Clone() => MemberwiseClone();

        private void set<T>(ref T field, T value, [CallerMemberName] string name = null)
        {
            if (EqualityComparer<T>.Default.Equals(field, value)) return;
            field = value;
            PropertyChanged?.Invoke(this, new PropertyChangedEventArgs(name));
        }
    }

    /// <summary>The points of a section in their order around it.</summary>
    public class BladeSectionPoints : List<BladeSectionPoint>
    {
        public BladeSectionPoints()
        {
        }

        public BladeSectionPoints(IEnumerable<BladeSectionPoint> points) : base(points)
        {
        }

        /// <summary>The 0-based position of the point at that position, or -1.</summary>
        public int SearchPoint(BladeSectionPoint point) => FindIndex(p => p.IsSamePosition(point));

        /// <summary>Turns the closed sequence so that the point at the 1-based index comes first.</summary>
        public void SetStartPoint(int index)
        {
            if (index < 1 || index > Count) return;
            var turned = GetRange(index - 1, Count - index + 1);
            turned.AddRange(GetRange(0, index - 1));
            Clear();
            AddRange(turned);
        }

        /// <summary>
        /// Orders the closed sequence by three 0-based picks: the first becomes the start, and the run goes the way
        /// that meets the second before the third. False when the three are not distinct points of the list.
        /// </summary>
        public bool ResequencePoints(int first, int second, int third)
        {
            if (first < 0 || second < 0 || third < 0 || first >= Count || second >= Count || third >= Count) return false;
            if (first == second || second == third || first == third) return false;
            int forwardSecond = (second - first + Count) % Count;
            int forwardThird = (third - first + Count) % Count;
            var ordered = new List<BladeSectionPoint>(Count);
            if (forwardSecond < forwardThird)
            {
                for (int i = 0; i < Count; i++) ordered.Add(this[(first + i) % Count]);
            }
            else
            {
                for (int i = 0; i < Count; i++) ordered.Add(this[(first - i + Count) % Count]);
            }
            Clear();
            AddRange(ordered);
            return true;
        }

        /// <summary>Clears every point's edit mark.</summary>
        public void unMarkAll()
        {
            foreach (var point in this) point.IsMarked = false;
        }

        /// <summary>The points as a collection the editor's grid binds to (the same point objects).</summary>
        public ObservableCollection<BladeSectionPoint> toCollection() => new ObservableCollection<BladeSectionPoint>(this);
    }
}
