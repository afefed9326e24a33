// Stand-in for the native roughness library's ISO 4287 evaluation (CLRRoughnessClassLibrary.ISO4287Functions and
// its result STRISO4287CLR): profile parameters per sampling length and over the evaluation length, profile
// elements (height discrimination 10 % of Xz, width discrimination 1 % of the sampling length), slopes, and the
// material-ratio curve with its lookups (ISO 4287 4.5). Heights in micrometres, lengths in millimetres; a value
// that is not defined for the profile (no profile element, zero slope) is double.MaxValue.
using System;
using System.Collections.Generic;
using System.Linq;

namespace CLRRoughnessClassLibrary
{
    /// <summary>ISO 4287 results of one profile (x = R, W or P). Per-section lists hold nle values.</summary>
    public class STRISO4287CLR
    {
        /// <summary>Number of sampling lengths (sections) evaluated.</summary>
        public int nle;
        public double xa, xq, xp, xv, xz, xt, xsk, xku;
        /// <summary>Mean width (mm) and mean height of the profile elements; peak count per 10 mm.</summary>
        public double xsm, xc, xpc;
        /// <summary>Root-mean-square slope (dimensionless).</summary>
        public double xdq;
        public List<double> xai = new List<double>(), xzi = new List<double>(), xpi = new List<double>();
        public List<double> xvi = new List<double>(), xski = new List<double>(), xkui = new List<double>();
        /// <summary>Not in ISO 4287's list: standard deviation of the element widths and heights, largest section
        /// values, mean absolute slope, and the wavelengths 2 pi Xq / Xdq and 2 pi Xa / Xda (mm).</summary>
        public double xsmq_nstd, xcq_nstd, xpmax_nstd, xvmax_nstd, xmax_nstd, xda_nstd, xlq_nstd, xla_nstd;
        /// <summary>Material-ratio curve: material[i] (%, 0..100) is the ratio at the level intersection[i].</summary>
        public List<double> material = new List<double>();
        public List<double> intersection = new List<double>();
    }

    public class ISO4287Functions
    {
        /// <summary>Points of the material-ratio table (0 %, 0.1 %, ... 100 %).</summary>
        public const int AbbottLength = 1001;

        /// <summary>
        /// Evaluates nsections sampling lengths of sectionLength points each, starting after the first pre points.
        /// </summary>
        public void evaluateProfile(List<double> profile, int sectionLength, int nsections, int pre, double pointDistance, ref STRISO4287CLR result)
        {
            if (result == null) result = new STRISO4287CLR();
            foreach (var list in new[] { result.xai, result.xzi, result.xpi, result.xvi, result.xski, result.xkui, result.material, result.intersection })
                list.Clear();
            nsections = Math.Max(0, Math.Min(nsections, sectionLength > 0 ? (profile.Count - pre) / sectionLength : 0));
            result.nle = nsections;
            if (nsections == 0) return;

            var widths = new List<double>();
            var heights = new List<double>();
            for (int s = 0; s < nsections; s++)
            {
                var z = profile.GetRange(pre + s * sectionLength, sectionLength);
                double rq = Math.Sqrt(z.Average(v => v * v));
                double rp = z.Max(), rv = -z.Min();
                result.xpi.Add(rp);
                result.xvi.Add(rv);
                result.xzi.Add(rp + rv);
                result.xai.Add(z.Average(v => Math.Abs(v)));
                result.xski.Add(rq > 0 ? z.Average(v => v * v * v) / (rq * rq * rq) : 0);
                result.xkui.Add(rq > 0 ? z.Average(v => v * v * v * v) / (rq * rq * rq * rq) : 0);
                ProfileElements(z, 0.1 * (rp + rv), 0.01 * sectionLength, pointDistance, widths, heights);
            }

            var all = profile.GetRange(pre, nsections * sectionLength);
            result.xa = result.xai.Average();
            result.xq = Enumerable.Range(0, nsections).Select(s => Math.Sqrt(profile.GetRange(pre + s * sectionLength, sectionLength).Average(v => v * v))).Average();
            result.xp = result.xpi.Average();
            result.xv = result.xvi.Average();
            result.xz = result.xzi.Average();
            result.xsk = result.xski.Average();
            result.xku = result.xkui.Average();
            result.xt = all.Max() - all.Min();
            result.xpmax_nstd = result.xpi.Max();
            result.xvmax_nstd = result.xvi.Max();
            result.xmax_nstd = result.xzi.Max();

            if (widths.Count > 0)
            {
                double sm = widths.Average(), c = heights.Average();
                result.xsm = sm;
                result.xc = c;
                result.xsmq_nstd = Math.Sqrt(widths.Average(w => (w - sm) * (w - sm)));
                result.xcq_nstd = Math.Sqrt(heights.Average(h => (h - c) * (h - c)));
            }
            else
            {
                result.xsm = result.xc = result.xsmq_nstd = result.xcq_nstd = double.MaxValue;
            }
            // Peak count: profile elements per 10 mm.
            result.xpc = widths.Count > 0 ? 10.0 / result.xsm : 0;

            // Local slopes dZ/dX by ISO 4287's seven-point formula, micrometres over millimetres made dimensionless.
            var slopes = new List<double>();
            for (int i = 3; i < all.Count - 3; i++)
            {
                double d = (all[i + 3] - 9 * all[i + 2] + 45 * all[i + 1] - 45 * all[i - 1] + 9 * all[i - 2] - all[i - 3]) / (60 * pointDistance);
                slopes.Add(d / 1000.0);
            }
            result.xdq = slopes.Count > 0 ? Math.Sqrt(slopes.Average(d => d * d)) : 0;
            result.xda_nstd = slopes.Count > 0 ? slopes.Average(d => Math.Abs(d)) : 0;
            result.xlq_nstd = result.xdq > 0 ? 2 * Math.PI * result.xq / result.xdq / 1000.0 : double.MaxValue;
            result.xla_nstd = result.xda_nstd > 0 ? 2 * Math.PI * result.xa / result.xda_nstd / 1000.0 : double.MaxValue;

            // Material-ratio curve over the evaluation length: the level that the given share of points reaches.
            var sorted = all.OrderByDescending(v => v).ToArray();
            for (int i = 0; i < AbbottLength; i++)
            {
                double mr = 100.0 * i / (AbbottLength - 1);
                result.material.Add(mr);
                result.intersection.Add(LevelOfSorted(sorted, mr));
            }
        }

        /// <summary>Material ratio (%) at a cutting depth below the highest peak.</summary>
        public double evaluateMaterialRatioAtCuttingDepth(List<double> material, List<double> intersection, int nabbott, double cuttingDepth)
        {
            return RatioAtLevel(material, intersection, nabbott, intersection[0] - cuttingDepth);
        }

        /// <summary>Cutting depth below the highest peak at which the material ratio (%) is reached.</summary>
        public double evaluateCuttingDepthAtMr(List<double> material, List<double> intersection, int nabbott, double materialRatio)
        {
            return intersection[0] - LevelAtRatio(material, intersection, nabbott, materialRatio);
        }

        /// <summary>Xmr: the material ratio at the level cuttingDepth below the reference level c0 = c(mr0).</summary>
        public double evaluateXmr(List<double> material, List<double> intersection, int nabbott, double mr0, double cuttingDepth)
        {
            return RatioAtLevel(material, intersection, nabbott, LevelAtRatio(material, intersection, nabbott, mr0) - cuttingDepth);
        }

        /// <summary>X delta c: the height difference c(mr1) - c(mr2) of two material ratios.</summary>
        public double evaluateXdc(List<double> material, List<double> intersection, int nabbott, double mr1, double mr2)
        {
            return LevelAtRatio(material, intersection, nabbott, mr1) - LevelAtRatio(material, intersection, nabbott, mr2);
        }

        /// <summary>Level of a material ratio (%) on heights sorted from the highest down, interpolated.</summary>
        internal static double LevelOfSorted(double[] sorted, double mr)
        {
            if (sorted.Length == 1) return sorted[0];
            double position = Math.Max(0, Math.Min(100, mr)) / 100.0 * (sorted.Length - 1);
            int i = Math.Min((int)position, sorted.Length - 2);
            return sorted[i] + (position - i) * (sorted[i + 1] - sorted[i]);
        }

        static double LevelAtRatio(List<double> material, List<double> intersection, int nabbott, double mr)
        {
            int n = Math.Min(nabbott, Math.Min(material.Count, intersection.Count));
            if (mr <= material[0]) return intersection[0];
            for (int i = 1; i < n; i++)
            {
                if (mr <= material[i])
                {
                    double t = (mr - material[i - 1]) / (material[i] - material[i - 1]);
                    return intersection[i - 1] + t * (intersection[i] - intersection[i - 1]);
                }
            }
            return intersection[n - 1];
        }

        static double RatioAtLevel(List<double> material, List<double> intersection, int nabbott, double level)
        {
            int n = Math.Min(nabbott, Math.Min(material.Count, intersection.Count));
            if (level >= intersection[0]) return material[0];
            for (int i = 1; i < n; i++)
            {
                if (level >= intersection[i])
                {
                    double span = intersection[i - 1] - intersection[i];
                    double t = span > 0 ? (intersection[i - 1] - level) / span : 1;
                    return material[i - 1] + t * (material[i] - material[i - 1]);
                }
            }
            return material[n - 1];
        }

        /// <summary>
        /// Profile elements of one sampling length: the runs above and below the mean line; runs lower than the
        /// height discrimination or narrower than the width discrimination (points) join their neighbours; runs
        /// cut by the section ends are not counted. Each peak run with the valley run after it is one element.
        /// </summary>
        static void ProfileElements(List<double> z, double minHeight, double minPoints, double pointDistance, List<double> widths, List<double> heights)
        {
            var runs = new List<Run>();
            for (int i = 0; i < z.Count; i++)
            {
                bool up = z[i] >= 0;
                if (runs.Count == 0 || runs[runs.Count - 1].Up != up) runs.Add(new Run { Up = up });
                var run = runs[runs.Count - 1];
                run.Points++;
                run.Extreme = Math.Max(run.Extreme, Math.Abs(z[i]));
            }
            if (runs.Count < 3) return;
            bool changed = true;
            while (changed)
            {
                changed = false;
                for (int r = 0; r < runs.Count; r++)
                {
                    if (runs[r].Extreme >= minHeight && runs[r].Points >= minPoints) continue;
                    // A run that fails either discrimination becomes part of the run before it (or after it).
                    int into = r > 0 ? r - 1 : r + 1;
                    if (into >= runs.Count) break;
                    runs[into].Points += runs[r].Points;
                    runs.RemoveAt(r);
                    for (int m = 1; m < runs.Count; m++)
                    {
                        if (runs[m].Up != runs[m - 1].Up) continue;
                        runs[m - 1].Points += runs[m].Points;
                        runs[m - 1].Extreme = Math.Max(runs[m - 1].Extreme, runs[m].Extreme);
                        runs.RemoveAt(m);
                        m--;
                    }
                    changed = true;
                    break;
                }
            }

            for (int r = 1; r < runs.Count - 2; r++)
            {
                if (!runs[r].Up || runs[r + 1].Up) continue;
                widths.Add((runs[r].Points + runs[r + 1].Points) * pointDistance);
                heights.Add(runs[r].Extreme + runs[r + 1].Extreme);
                r++;
            }
        }

        class Run
        {
            public bool Up;
            public int Points;
            public double Extreme;
        }
    }
}
