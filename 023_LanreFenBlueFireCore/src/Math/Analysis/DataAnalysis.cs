/*
 * Smooths a series with a Savitzky-Golay moving-window filter and reports where consecutive
 * filtered values change sign. A drop in sign is classed as a maximum and a rise as a minimum.
 * FindExtrema fills both lists in one pass. FindMinima and FindMaxima each repeat the same
 * filtering and keep only one kind.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using LanreFen.BlueFire.Core.Extensions;
using LanreFen.BlueFire.Core.Interfaces;
using LanreFen.BlueFire.Core.Math.Filtering;

namespace LanreFen.BlueFire.Core.Math.Analysis
{
    /// <summary>
    /// Pairs a sample index with the filtered value found there.
    /// </summary>
    public struct Extremum
    {
        public Extremum(int index, double value)
        {
            Index = index;
            Value = value;
        }

        public int Index { get; }
        public double Value { get; }
    }

    public class DataAnalysis
    {
        private readonly IMathServiceProvider _mathProvider;
        private readonly MovingWindowFilterCoefficients _coefficientsGenerator;

        public DataAnalysis(IMathServiceProvider mathProvider)
        {
            _mathProvider = mathProvider;
            _coefficientsGenerator = new MovingWindowFilterCoefficients(mathProvider);
        }

        public void FindExtrema(IList<double> data, out IList<Extremum> minima, out IList<Extremum> maxima)
        {
            // The window is six samples, or the whole series when it is shorter: 10 values give 6,
            // 4 values give 4.
            var window = data.Count < 6 ? data.Count : 6;
            var alpha = _coefficientsGenerator.SavitzkyGoaly(window, 1, 2);
            var filter = new MovingWindowFilter(window, alpha);
            
            var filtered = filter.Process(data, 1d, 1, BoundaryOption.Mirror).ToList();

            minima = new List<Extremum>();
            maxima = new List<Extremum>();
            // Stops one short of the end because each step compares value i with i + 1; fewer than
            // two filtered values give empty lists.
            for (int i = 0; i < filtered.Count - 1; i++)
            {
                // Any decrease in sign counts, including positive to zero and zero to negative, so
                // a +, 0, − run records two maxima at consecutive indices. The stored index is i,
                // the sample before the change, and the value is the filtered one, not the raw
                // data.
                if (BfMath.Sign(filtered[i]) > BfMath.Sign(filtered[i + 1]))
                {
                    maxima.Add(new Extremum(i, filtered[i]));
                }

                if (BfMath.Sign(filtered[i]) < BfMath.Sign(filtered[i + 1]))
                {
                    minima.Add(new Extremum(i, filtered[i]));
                }
            }
        }

        public List<Extremum> FindMinima(IList<double> data)
        {
            var window = data.Count < 6 ? data.Count : 6;
            var alpha = _coefficientsGenerator.SavitzkyGoaly(window, 1, 2);
            var filter = new MovingWindowFilter(window, alpha);
            var filtered = filter.Process(data, 1d, 1, BoundaryOption.Mirror).ToList();

            var result = new List<Extremum>();
            for (int i = 0; i < filtered.Count - 1; i++)
            {
                // Same sign-rise test as the minimum branch of FindExtrema.
                if (BfMath.Sign(filtered[i]) < BfMath.Sign(filtered[i + 1]))
                {
                    result.Add(new Extremum(i, filtered[i]));
                }
            }
            return result;
        }

        public List<Extremum> FindMaxima(IList<double> data)
        {
            var window = data.Count < 6 ? data.Count : 6;
            var alpha = _coefficientsGenerator.SavitzkyGoaly(window, 1, 2);
            var filter = new MovingWindowFilter(window, alpha);
            var filtered = filter.Process(data, 1d, 1, BoundaryOption.Mirror).ToList();

            var result = new List<Extremum>();
            for (int i = 0; i < filtered.Count - 1; i++)
            {
                if (BfMath.Sign(filtered[i]) > BfMath.Sign(filtered[i + 1]))
                {
                    result.Add(new Extremum(i, filtered[i]));
                }
            }
            return result;
        }
    }
}
