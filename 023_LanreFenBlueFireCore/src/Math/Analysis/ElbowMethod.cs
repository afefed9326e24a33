/*
 * Picks the elbow of a cost-versus-count curve: the recorded point farthest from the line joining
 * the first and last recorded points. It then returns the result saved for that count. AddResult
 * and SaveResult keep separate stores, so a point yields a result only if SaveResult got the same
 * count.
 */
using System.Collections.Generic;
using System.Linq;

namespace LanreFen.BlueFire.Core.Math.Analysis
{
    public class ElbowMethod<T>
    {
        private readonly Dictionary<int, T> _resultsPerCount;
        private readonly List<double> _costs;
        private readonly List<int> _counts;

        public ElbowMethod()
        {
            _costs = new List<double>();
            _counts = new List<int>();
            _resultsPerCount = new Dictionary<int, T>();
        }

        public void AddResult(double cost, int count)
        {
            _costs.Add(cost);
            _counts.Add(count);
        }

        public void SaveResult(T result, int count)
        {
            // Dictionary.Add throws if a result for this count was already saved.
            _resultsPerCount.Add(count, result);
        }

        private double ComputeDistanceToStraightLine(Vector2D point, Vector2D min, Vector2D normalSlope)
        {

            var offset = point - min;
            // Projects the offset onto the unit line direction and subtracts it, leaving the
            // perpendicular part, whose squared length is returned. Example: line (1,10)→(5,2),
            // point (2,4): offset (1,−6), projection (2.6,−5.2), remainder (−1.6,−0.8), result
            // 3.2.
            var scaledNormalized = (float)(offset * normalSlope) * normalSlope;
            return (offset - scaledNormalized).LengthSquare;
        }

        public bool FindElbow(out T result)
        {
            result = default(T);
            if (_counts.Count == 0)
                return false;
            
            var firstPoint = new Vector2D(_counts.First(), _costs.First());
            var lastCount = _counts.Last();
            var lastPoint = new Vector2D(lastCount, _costs.Last());
            int counter = 0;
            int increment = counter;

            var lineSegment = lastPoint - firstPoint;
            var lineSegmentNormalized = lineSegment / lineSegment.Length;

            var elbow = firstPoint;
            double distance = 0;

            for (int i = 0; i < _costs.Count; i++)
            {
                var pt = new Vector2D(_counts[i], _costs[i]);
                double d = ComputeDistanceToStraightLine(pt, firstPoint, lineSegmentNormalized);
                
                // counter starts at 0 and increment copies it, so counter stays 0 and the test is
                // just d > distance; ties keep the earlier point.
                if (d + counter * distance > distance)
                {
                    distance = d;
                    elbow = pt;
                }
                counter += increment;
            }

            int count = (int)elbow[0];
            // Steps down from the elbow's count only while no result is saved and the count is
            // still at or above the last recorded count.
            while (!_resultsPerCount.ContainsKey(count) && lastCount <= count)
            {
                count--;
            }

            if (!_resultsPerCount.ContainsKey(count))
                return false;

            result = _resultsPerCount[count];
            return true;
        }
    }
}
