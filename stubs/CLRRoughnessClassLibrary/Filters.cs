// Stand-in for the native roughness library's profile filters (CLRRoughnessClassLibrary.Filters): the Gaussian
// profile filter of ISO 16610-21 for open profiles, linear and robust (ISO 16610-31 style, Tukey biweights),
// returning the mean line (the long-wave part) of the input, point by point.
using System;
using System.Collections.Generic;
using MathNet.Numerics.Statistics;

namespace CLRRoughnessClassLibrary
{
    public class Filters
    {
        /// <summary>Gaussian constant alpha = sqrt(ln 2 / pi): 50 % transmission at the cut-off wavelength.</summary>
        public static readonly double Alpha = Math.Sqrt(Math.Log(2.0) / Math.PI);

        /// <summary>Robust filter: cB = 4.4 median |residual|, at most this many reweighting passes.</summary>
        const double RobustConstant = 4.4;
        const int MaxRobustIterations = 20;

        /// <summary>
        /// Gaussian mean line of an open profile: the weighting function s(x) = exp(-pi (x / (alpha lambda))^2)
        /// spans +-lambda; near the ends the weights that fall outside the profile are dropped and the rest
        /// renormalised.
        /// </summary>
        public void gauss_31_1_linear_open(List<double> input, ref List<double> output, double pointDistance, double lambda)
        {
            output = Smooth(input, Weights(pointDistance, lambda), null);
        }

        /// <summary>
        /// Robust Gaussian mean line: the Gaussian mean with biweights (1 - (r / cB)^2)^2 on the residuals r of the
        /// previous pass (0 beyond cB), repeated until the mean line settles, so that deep scratches and spikes
        /// do not pull it.
        /// </summary>
        public void gauss_31_1_robust_open(List<double> input, ref List<double> output, double pointDistance, double lambda)
        {
            var kernel = Weights(pointDistance, lambda);
            var mean = Smooth(input, kernel, null);
            int n = input.Count;
            var residuals = new double[n];
            var biweights = new double[n];

            for (int iteration = 0; iteration < MaxRobustIterations && n > 0; iteration++)
            {
                for (int i = 0; i < n; i++) residuals[i] = Math.Abs(input[i] - mean[i]);
                double cB = RobustConstant * ArrayStatistics.MedianInplace((double[])residuals.Clone());
                if (cB <= 0) break;

                for (int i = 0; i < n; i++)
                {
                    double u = residuals[i] / cB;
                    biweights[i] = u < 1 ? (1 - u * u) * (1 - u * u) : 0;
                }

                var next = Smooth(input, kernel, biweights);
                double change = 0, scale = 0;
                for (int i = 0; i < n; i++)
                {
                    change = Math.Max(change, Math.Abs(next[i] - mean[i]));
                    scale = Math.Max(scale, Math.Abs(input[i]));
                }
                mean = next;
                if (change <= 1e-6 * Math.Max(scale, 1e-12)) break;
            }

            output = mean;
        }

        static double[] Weights(double pointDistance, double lambda)
        {
            int half = (int)Math.Ceiling(lambda / pointDistance);
            var weights = new double[2 * half + 1];
            for (int k = -half; k <= half; k++)
            {
                double x = k * pointDistance / (Alpha * lambda);
                weights[k + half] = Math.Exp(-Math.PI * x * x);
            }
            return weights;
        }

        static List<double> Smooth(List<double> input, double[] kernel, double[] pointWeights)
        {
            int n = input.Count;
            int half = kernel.Length / 2;
            var output = new List<double>(n);
            for (int i = 0; i < n; i++)
            {
                int from = Math.Max(0, i - half), to = Math.Min(n - 1, i + half);
                double sum = 0, weightSum = 0;
                for (int j = from; j <= to; j++)
                {
                    double w = kernel[j - i + half] * (pointWeights == null ? 1 : pointWeights[j]);
                    sum += w * input[j];
                    weightSum += w;
                }
                // A point whose whole neighbourhood is weighted out keeps its own height.
                output.Add(weightSum > 0 ? sum / weightSum : input[i]);
            }
            return output;
        }
    }
}
