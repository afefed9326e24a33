/*
 * Pairs nominal points with measured points, either by simple proximity or by comparing distances
 * within pairs of points, which does not depend on where either set sits or how it is rotated.
 * TryFindMatchingSets builds every measured pair and, for each nominal pair, finds the measured
 * pair with the closest squared distance. It files that pair under both nominal indices. The two
 * public Try methods then choose, for each nominal index, the measured index shared by all of its
 * filed pairs. InterdistanceSet holds one such pair with its indices and squared distance.
 */
using System;
using System.Collections.Generic;
using System.Linq;

namespace LanreFen.BlueFire.Core.Math.Fitting
{
    public class AutoMatchPointSets
    {
        private readonly List<Point> _nominal;
        private readonly List<Point> _measured;

        public AutoMatchPointSets(List<Point> nominal, List<Point> measured)
        {
            _nominal = nominal;
            _measured = measured;
        }

        /// <summary>
        /// The tolerance works on squared distances. The squared tolerance is compared with the
        /// difference of squared distances, not of plain distances, so the default tolerance of 100
        /// allows a difference of 10000.
        /// </summary>
        private bool TryFindMatchingSets(out Dictionary<int, List<InterdistanceSet>> matchingSets, double distanceTolerance, bool allowDuplicates = false)
        {
            var sqTol = distanceTolerance * distanceTolerance;

            // Each measured point keeps its original index in Item2, so indices in the measured
            // InterdistanceSets still address _measured after points are removed.
            var interdistanceSetsOfMeasured = _measured.Select((value, index) => new Tuple<Point, int>(value, index)).ToList();
            if (!allowDuplicates)
            {
                //remove 2 points from measured if they are the same location
                for (var i = 0; i < interdistanceSetsOfMeasured.Count; i++)
                {
                    var pt1 = interdistanceSetsOfMeasured[i];
                    for (var j = i + 1; j < interdistanceSetsOfMeasured.Count; j++)
                    {
                        // Of two measured points with squared distance below 10, the later one is
                        // dropped. The j-- re-checks the element that shifted into slot j.
                        if (!(pt1.Item1.SquaredDistanceToPoint(interdistanceSetsOfMeasured[j].Item1) < 10d)) continue;
                        interdistanceSetsOfMeasured.RemoveAt(j);
                        j--;
                    }
                }
            }

            var measuredInterdistanceSets = new List<InterdistanceSet>();
            // n remaining measured points give n(n-1)/2 pairs; for example, 4 points give 6 pairs.
            for (var i = 0; i < interdistanceSetsOfMeasured.Count; i++)
            {
                for (var j = i + 1; j < interdistanceSetsOfMeasured.Count; j++)
                {
                    measuredInterdistanceSets.Add(new InterdistanceSet(interdistanceSetsOfMeasured[i].Item1, interdistanceSetsOfMeasured[j].Item1, interdistanceSetsOfMeasured[i].Item2, interdistanceSetsOfMeasured[j].Item2));
                }
            }

            //Find the matching sets
            matchingSets = new Dictionary<int, List<InterdistanceSet>>();
            for (var i = 0; i < _nominal.Count; i++)
            {
                for (var j = i + 1; j < _nominal.Count; j++)
                {
                    var ptCandidate = new InterdistanceSet(_nominal[i], _nominal[j], i, j);

                    InterdistanceSet matchingSet = null;
                    double bestMatch = double.MaxValue;
                    foreach (var wz in measuredInterdistanceSets)
                    {
                        // For example, a nominal squared distance of 400 against a measured one of
                        // 430 gives diff 30, which is kept only if sqTol is at least 30.
                        var diff = BfMath.Abs(wz.DistanceSq - ptCandidate.DistanceSq);
                        if (diff > sqTol) continue;
                       
                        // Using > rather than >= lets a later candidate with an equal difference
                        // replace an earlier one, so among ties the last measured pair wins.
                        if (diff > bestMatch) continue;
                        bestMatch = diff;
                        matchingSet = wz;
                    }

                    if (matchingSet == null) continue;
                    // The same measured pair is filed under both nominal endpoints, so each
                    // nominal index collects one entry for every other nominal point it matched
                    // against.
                    if (!matchingSets.TryGetValue(ptCandidate.IdxA, out var ptSetsA))
                    {
                        ptSetsA = new List<InterdistanceSet>();
                        matchingSets.Add(ptCandidate.IdxA, ptSetsA);
                    }
                    if (!matchingSets.TryGetValue(ptCandidate.IdxB, out var ptSetsB))
                    {
                        ptSetsB = new List<InterdistanceSet>();
                        matchingSets.Add(ptCandidate.IdxB, ptSetsB);
                    }

                    ptSetsA.Add(matchingSet);
                    ptSetsB.Add(matchingSet);
                }
            }

            // Success means the number of nominal indices with at least one match equals the
            // number of measured points left after duplicate removal. For example, 4 distinct
            // measured points need 4 matched nominal indices.
            return matchingSets.Count == interdistanceSetsOfMeasured.Count;
        }

        public bool TryMatchIndicesByInterdistance(out List<Tuple<int, int>> matchingIndices, double distanceTolerance = 100, bool allowDuplicates = false)
        {
            // The out list is assigned before the early return, so a failed call hands back an
            // empty list rather than null.
            matchingIndices = new List<Tuple<int, int>>();
            if (!TryFindMatchingSets(out var matchingSets, distanceTolerance, allowDuplicates)) return false;

            matchingIndices = new List<Tuple<int, int>>();
            foreach (var matches in matchingSets)
            {
                var idxNominal = matches.Key;

                // The measured point for a nominal index is the one present in every pair filed
                // under it: pairs (3,5) and (3,1) give 3. A common IdxA is chosen first, then a
                // common IdxB. If neither is common, the nominal index gets no entry, and with a
                // single filed pair IdxA is taken.
                var sameA = true;
                var sameB = true;

                var idxA = matches.Value[0].IdxA;
                var idxB = matches.Value[0].IdxB;

                foreach (var v in matches.Value)
                {
                    if (idxA != v.IdxA && idxA != v.IdxB)
                        sameA = false;

                    if (idxB != v.IdxA && idxB != v.IdxB)
                        sameB = false;
                }

                if (sameA)
                {
                    matchingIndices.Add(new Tuple<int, int>(idxNominal, idxA));
                }
                else if (sameB)
                {
                    matchingIndices.Add(new Tuple<int, int>(idxNominal, idxB));
                }
            }

            return true;
        }

        /// <summary>
        /// Uses the same selection as TryMatchIndicesByInterdistance but returns (nominal point,
        /// measured point) tuples instead of indices.
        /// </summary>
        public bool TryMatchPointsByInterdistance(out List<Tuple<Point, Point>> matched, double distanceTolerance = 100, bool allowDuplicates = false)
        {
            matched = new List<Tuple<Point, Point>>();
            if (!TryFindMatchingSets(out var matchingSets, distanceTolerance, allowDuplicates)) return false;

            matched = new List<Tuple<Point, Point>>();
            foreach (var matches in matchingSets)
            {
                var idxNominal = matches.Key;

                bool sameA = true;
                bool sameB = true;

                var idxA = matches.Value[0].IdxA;
                var idxB = matches.Value[0].IdxB;

                foreach (var v in matches.Value)
                {
                    if (idxA != v.IdxA && idxA != v.IdxB)
                        sameA = false;

                    if (idxB != v.IdxA && idxB != v.IdxB)
                        sameB = false;
                }

                if (sameA)
                {
                    // IdxA and IdxB are original measured indices, so they index _measured
                    // directly.
                    matched.Add(new Tuple<Point, Point>(_nominal[idxNominal],_measured[idxA]));
                }
                else if (sameB)
                {
                    matched.Add(new Tuple<Point, Point>(_nominal[idxNominal], _measured[idxB]));
                }
            }

            return true;
        }

        public List<Tuple<int,int>> MatchIndicesByProximity(double distanceTolerance = 100)
        {
            double sqTolerance = distanceTolerance * distanceTolerance;
            var ret = new List<Tuple<int, int>>();
            // Each measured point is paired with the first nominal point within tolerance in list
            // order, not the nearest one. Measured points with no such nominal point are left out,
            // and one nominal point may be paired with several measured points.
            for (var i = 0; i < _measured.Count; i++)
            {
                var m = _measured[i];
                for (int j = 0; j < _nominal.Count; j++)
                {
                    var d = _nominal[j].SquaredDistanceToPoint(m);
                    if (BfMath.Abs(d) > sqTolerance) continue;
                    // Tuples are (nominal index, measured index), the same order as
                    // TryMatchIndicesByInterdistance.
                    ret.Add(new Tuple<int, int>(j,i));
                    break;
                }
            }

            return ret;
        }
    }

    /// <summary>
    /// One unordered pair of points with their indices in the source list and the squared distance
    /// between them, computed once in the constructor.
    /// </summary>
    internal class InterdistanceSet
    {
        public Point PtA;
        public int IdxA;
        public Point PtB;
        public int IdxB;
        public double DistanceSq;

        public InterdistanceSet(Point ptA, Point ptB, int idxA, int idxB)
        {
            PtA = ptA;
            PtB = ptB;
            IdxA = idxA;
            IdxB = idxB;

            DistanceSq = ptA.SquaredDistanceToPoint(PtB);
        }

        public override string ToString()
        {
            return $"D: {DistanceSq}, A: {IdxA}, B: {IdxB}";
        }
    }
}
