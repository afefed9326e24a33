/*
 * Immutable distance window that checks either a distance or a squared distance, so callers can
 * skip a square root.
 */
namespace BlueFire.Core.Data.Sensors.Tracker
{
    public readonly struct TrackerRange
    {
        /// <summary>
        /// The squares are cached at construction. For example, the range 1200–10000 stores 1440000
        /// and 100000000.
        /// </summary>
        private readonly double _minSq;
        private readonly double _maxSq;

        public TrackerRange(double min, double max)
        {
            Min = min;
            Max = max;
            _minSq = min * min;
            _maxSq = max * max;
        }

        public double Min { get; }

        public double Max { get; }

        /// <summary>
        /// Both bounds are inclusive.
        /// </summary>
        public bool IsDistanceWithinRange(double distance) => distance >= Min && distance <= Max;
        public bool IsDistanceSqWithinRange(double sqDistance) => sqDistance >= _minSq && sqDistance <= _maxSq;
    }
}
