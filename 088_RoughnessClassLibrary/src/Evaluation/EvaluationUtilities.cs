/*
 * Removes the least-squares polynomial form from an equispaced profile and returns what remains.
 * Samples go on an x axis from 0 to pointDistance·(n−1). MathNet fits them by QR regression, and
 * each fitted value is subtracted from its sample. The residual list has the same length and order
 * as the input.
 */
using System.Collections.Generic;
using MathNet.Numerics;

namespace RoughnessClassLibrary.Evaluation
{
    public static class EvaluationUtilities
    {
        // RemovePolynomialFormFromEquispacedData
        // - MathNet Library
        // - It removes polynomial degree from the data set
        // - <Reference>: https://www.mathworks.com/matlabcentral/fileexchange/27506-fast-polynomial-fitting 
        public static List<double> removePolynomialFormFromEquispacedData(List<double> inRawProfile, double pointDistance, int polynomialDegree)
        {
            var rawProfileSize = inRawProfile.Count;

            var data_in = new double[rawProfileSize];
            for (int i = 0; i < rawProfileSize; i++) data_in[i] = inRawProfile[i];

            // Example: 5 samples with pointDistance 0.5 get x values 0, 0.5, 1.0, 1.5 and 2.0.
            var x_range = MathNet.Numerics.Generate.LinearSpaced(rawProfileSize, 0, pointDistance * (rawProfileSize - 1));

            var p_coeff = Fit.Polynomial(x_range, data_in, polynomialDegree, MathNet.Numerics.LinearRegression.DirectRegressionMethod.QR);

            var remainder = new List<double>();
            for (int i = 0; i < rawProfileSize; i++)
            {
                remainder.Add(data_in[i] - Polynomial.Evaluate(x_range[i], p_coeff));
            }

            return remainder;
        }
    }
}
