/*
 * Finds the principal axes of a point set from the eigenvectors of its 3 by 3 scatter matrix.
 * ComputePrincipalAxis returns only the eigenvector with the largest eigenvalue, while
 * ComputeTransform takes all three as the axes of a frame whose X axis is that principal
 * direction. Both public methods build the matrix the same way and hand it to a private helper
 * that performs the eigen decomposition through the matrix operations from MathFactory. The
 * transform's origin is then set to the centre of the points' bounding box measured in the new
 * frame, not to their mean.
 */
using System;
using System.Collections.Generic;
using System.Linq;

namespace LanreFen.BlueFire.Core.Math.PrincipalComponentAnalysis
{
    /// <summary>
    ///   Class PrincipalComponentAnalysis.
    /// </summary>
    public class PrincipalComponentAnalysis
    {
        /// <summary>
        ///   The the principal axis of the points with PCA.
        /// </summary>
        /// <param name="points">The points.</param>
        /// <returns>The NormalVector of the principal axis.</returns>
        public NormalVector ComputePrincipalAxis(List<Point> points)
        {
            // Calculate mean
            Vector msv = new Vector();
            // Filled below with the symmetric matrix of summed cross products about the mean.
            Matrix cov = new Matrix(3, 3);

            // Each point is divided by the count before summing, so the total is the mean; with no
            // points the loop does nothing and the mean stays zero.
            for (int i = 0; i < points.Count; i++)
            {
                //Step 1: Calculate mean
                msv += points[i].ToVector() / points.Count;
            }

            double sumXX = 0.0;
            double sumXY = 0.0;
            double sumXZ = 0.0;
            double sumYY = 0.0;
            double sumYZ = 0.0;
            double sumZZ = 0.0;

            for (int i = 0; i < points.Count; i++)
            {
                //Step 2: Calcluate covariance
                var p = points[i];
                // Summing p.X*p.Y - mean.X*mean.Y over n points equals the sum of (p.X -
                // mean.X)(p.Y - mean.Y); the matrix is n times the covariance, a scale that does
                // not change the eigenvectors.
                sumXX += p.X * p.X - msv.X * msv.X;
                sumXY += p.X * p.Y - msv.X * msv.Y;
                sumXZ += p.X * p.Z - msv.X * msv.Z;
                sumYY += p.Y * p.Y - msv.Y * msv.Y;
                sumYZ += p.Y * p.Z - msv.Y * msv.Z;
                sumZZ += p.Z * p.Z - msv.Z * msv.Z;
            }

            // Only six distinct sums are needed because the matrix is symmetric; the off-diagonal
            // entries are mirrored.
            cov[0, 0] = sumXX;
            cov[0, 1] = sumXY;
            cov[0, 2] = sumXZ;

            cov[1, 0] = sumXY;
            cov[1, 1] = sumYY;
            cov[1, 2] = sumYZ;

            cov[2, 0] = sumXZ;
            cov[2, 1] = sumYZ;
            cov[2, 2] = sumZZ;

            return BuildAxis(cov);
        }
        /// <summary>
        ///   The the transform of the points with PCA.
        ///   The Position is in the center of all points, theX-Axis is the principal axis.
        /// </summary>
        /// <param name="points">The points.</param>
        /// <returns>The transform of the points.</returns>
        public Transform ComputeTransform(Point[] points)
        {
            // Calculate mean
            Vector msv = new Vector();
            Matrix cov = new Matrix(3, 3);

            for (int i = 0; i < points.Length; i++)
            {
                //Step 1: Calculate mean
                msv += points[i].ToVector() / points.Length;
            }

            double sumXX = 0.0;
            double sumXY = 0.0;
            double sumXZ = 0.0;
            double sumYY = 0.0;
            double sumYZ = 0.0;
            double sumZZ = 0.0;

            for (int i = 0; i < points.Length; i++)
            {
                //Step 2: Calcluate covariance
                var p = points[i];
                // Same scatter sums as in ComputePrincipalAxis, taken over the array.
                sumXX += p.X * p.X - msv.X * msv.X;
                sumXY += p.X * p.Y - msv.X * msv.Y;
                sumXZ += p.X * p.Z - msv.X * msv.Z;
                sumYY += p.Y * p.Y - msv.Y * msv.Y;
                sumYZ += p.Y * p.Z - msv.Y * msv.Z;
                sumZZ += p.Z * p.Z - msv.Z * msv.Z;
            }

            cov[0, 0] = sumXX;
            cov[0, 1] = sumXY;
            cov[0, 2] = sumXZ;

            cov[1, 0] = sumXY;
            cov[1, 1] = sumYY;
            cov[1, 2] = sumYZ;

            cov[2, 0] = sumXZ;
            cov[2, 1] = sumYZ;
            cov[2, 2] = sumZZ;

            return BuildTransform(cov, points);
        }

        private Transform BuildTransform(Matrix cov, Point[] points)
        {
            GenericVector eigenValues;
            Matrix eigenVectors;

            // Columns of the eigenvector matrix are the axes. They are rotated cyclically so the
            // X axis is the column with the largest eigenvalue.
            MathFactory.GetMatrixOperations(cov).GetEigenDecomposition(out eigenValues, out eigenVectors);

            // Example: with eigenvalues (1, 5, 2), c1 is 1, c2 is 2 and c3 is 0.
            int c1 = BfMath.MaxIndex(eigenValues.GetDataArray().ToList());
            int c2 = (c1 + 1) % 3;
            int c3 = (c1 + 2) % 3;
            // Each axis is read down one column of the eigenvector matrix.
            NormalVector n1 = new NormalVector(eigenVectors[0, c1], eigenVectors[1, c1], eigenVectors[2, c1]);
            NormalVector n2 = new NormalVector(eigenVectors[0, c2], eigenVectors[1, c2], eigenVectors[2, c2]);
            NormalVector n3 = new NormalVector(eigenVectors[0, c3], eigenVectors[1, c3], eigenVectors[2, c3]);

            Vector min = new Vector(double.MaxValue, double.MaxValue, double.MaxValue);
            Vector max = new Vector(double.MinValue, double.MinValue, double.MinValue);
            // The frame starts at the origin, so its inverse maps each point into coordinates
            // along n1, n2 and n3.
            Transform t = Transform.CreateFromOriginXAxisYAxisZAxis(Point.Zero, n1, n2, n3);
            Transform inv = t.Inverse();
            for (int i = 0; i < points.Length; i++)
            {
                Point p = inv * points[i];
                // min and max start at the extreme doubles so the first point sets both; after the
                // loop they bound all points in the new frame.
                min.ReplaceElementwiseMin(p);
                max.ReplaceElementwiseMax(p);
            }

            // Example: points spanning 0 to 10 along n1 give a centre of 5 on that axis; the
            // centre is mapped back to world coordinates before it becomes the position.
            Vector center = (max + min) * 0.5;
            t.SetPosition(t * center.ToPoint());
           
            return t;
        }

        private NormalVector BuildAxis(Matrix cov)
        {
            GenericVector eigenValues;
            Matrix eigenVectors;

            MathFactory.GetMatrixOperations(cov).GetEigenDecomposition(out eigenValues, out eigenVectors);

            // The eigenvector with the largest eigenvalue is the direction of greatest spread,
            // returned as the principal axis.
            int maxIndex = BfMath.MaxIndex(eigenValues.GetDataArray().ToList());
            return new NormalVector(eigenVectors[0, maxIndex], eigenVectors[1, maxIndex], eigenVectors[2, maxIndex]);
        }
    }
}
