// Stand-in for the native roughness library's ISO 13565 functions (CLRRoughnessClassLibrary.ISO13565Functions and
// its result STRISO13565): the two-pass valley-suppressing mean line of ISO 13565-1 and the Rk parameters of
// ISO 13565-2 from the material-ratio curve (equivalent straight line over the flattest 40 % of it).
// Heights in micrometres, material ratios in %, areas in micrometres times %.
using System;
using System.Collections.Generic;
using System.Linq;
using MathNet.Numerics;

namespace CLRRoughnessClassLibrary
{
    /// <summary>ISO 13565-2 results: core depth, reduced peak and valley heights, the material ratios that bound
    /// the core, the peak and valley areas, and the unreduced heights Rpk* (rpkx) and Rvk* (rvkx).</summary>
    public class STRISO13565
    {
        public double rk, rpk, rvk, mr1, mr2, a1, a2, rpkx, rvkx;
    }

    public class ISO13565Functions
    {
        /// <summary>Points of the sampled material-ratio curve (0 %, 0.025 %, ... 100 %).</summary>
        const int CurvePoints = 4001;

        /// <summary>
        /// ISO 13565-1 mean line: a Gaussian mean line of the profile; the points below it are replaced by it; the
        /// Gaussian mean line of that profile is the result (filled into output).
        /// </summary>
        public void filterByLambdaC(List<double> input, List<double> output, int count, double pointDistance, double lambdaC)
        {
            var filters = new Filters();
            var data = input.Take(count).ToList();
            var first = new List<double>();
            filters.gauss_31_1_linear_open(data, ref first, pointDistance, lambdaC);

            var suppressed = new List<double>(data.Count);
            for (int i = 0; i < data.Count; i++) suppressed.Add(data[i] < first[i] ? first[i] : data[i]);

            var second = new List<double>();
            filters.gauss_31_1_linear_open(suppressed, ref second, pointDistance, lambdaC);
            output.Clear();
            output.AddRange(second);
        }

        /// <summary>Rk parameters of count points of the roughness profile after the first pre points.</summary>
        public void evaluateProfile(List<double> profile, int count, int pre, STRISO13565 result)
        {
            count = Math.Min(count, profile.Count - pre);
            if (count < 2) return;
            var sorted = profile.GetRange(pre, count).OrderByDescending(v => v).ToArray();

            var mr = new double[CurvePoints];
            var c = new double[CurvePoints];
            for (int i = 0; i < CurvePoints; i++)
            {
                mr[i] = 100.0 * i / (CurvePoints - 1);
                c[i] = ISO4287Functions.LevelOfSorted(sorted, mr[i]);
            }

            // The 40 % window whose secant falls least steeply.
            int window = (CurvePoints - 1) * 40 / 100;
            int best = 0;
            double bestDrop = double.MaxValue;
            for (int i = 0; i + window < CurvePoints; i++)
            {
                double drop = c[i] - c[i + window];
                if (drop < bestDrop) { bestDrop = drop; best = i; }
            }

            // Equivalent straight line: least squares over that window; its heights at 0 % and 100 % bound the core.
            var line = Fit.Line(mr.Skip(best).Take(window + 1).ToArray(), c.Skip(best).Take(window + 1).ToArray());
            double upper = line.Item1, lower = line.Item1 + 100 * line.Item2;
            result.rk = upper - lower;
            result.mr1 = RatioAt(mr, c, upper);
            result.mr2 = RatioAt(mr, c, lower);

            double a1 = 0, a2 = 0;
            for (int i = 1; i < CurvePoints; i++)
            {
                double step = mr[i] - mr[i - 1];
                a1 += step * (Math.Max(0, c[i - 1] - upper) + Math.Max(0, c[i] - upper)) / 2;
                a2 += step * (Math.Max(0, lower - c[i - 1]) + Math.Max(0, lower - c[i])) / 2;
            }
            result.a1 = a1;
            result.a2 = a2;
            result.rpk = result.mr1 > 0 ? 2 * a1 / result.mr1 : 0;
            result.rvk = result.mr2 < 100 ? 2 * a2 / (100 - result.mr2) : 0;
            result.rpkx = Math.Max(0, c[0] - upper);
            result.rvkx = Math.Max(0, lower - c[CurvePoints - 1]);
        }

        static double RatioAt(double[] mr, double[] c, double level)
        {
            if (level >= c[0]) return 0;
            for (int i = 1; i < c.Length; i++)
            {
                if (level >= c[i])
                {
                    double span = c[i - 1] - c[i];
                    return mr[i - 1] + (span > 0 ? (c[i - 1] - level) / span : 1) * (mr[i] - mr[i - 1]);
                }
            }
            return 100;
        }
    }
}

// Namespaces that RoughnessEvaluation imports while calling nothing in them.
namespace CLRRoughnessClassLibrary.Base { public static partial class NamespaceMarker { } }
namespace CLRRoughnessClassLibrary.Geometry { public static partial class NamespaceMarker { } }
