// Stand-in for the matrix decompositions of the product's native maths library (LanreFen.BlueFire.Core's ILuDecomposition,
// ISingularValueDecomposition and IMatrixOperations), done by MathNet.Numerics. Called by LanreFen.BlueFire.Core: LU Solve
// (Savitzky-Golay coefficients), SVD Solve with and without a null-space vector (Gauss-Newton step), Determinante
// (Cramer's rule) and GetEigenDecomposition (bounding box, principal axes).
using System;
using System.Linq;
using LanreFen.BlueFire.Core.Interfaces;
using LanreFen.BlueFire.Core.Math;
using MathNet.Numerics.LinearAlgebra;
using Matrix = LanreFen.BlueFire.Core.Math.Matrix;

namespace BlueFireMath
{
    public class LuDecomposition : ILuDecomposition
    {
        private readonly MathNet.Numerics.LinearAlgebra.Factorization.LU<double> _lu;

        public LuDecomposition(Matrix matrix)
        {
            _lu = MathServiceProvider.ToMathNet(matrix).LU();
        }

        public GenericVector Solve(GenericVector rhs, ISolverSettings settings = null)
            => new GenericVector(_lu.Solve(Vector<double>.Build.DenseOfArray(rhs.GetDataArray())).ToArray(), true);

        public double Robustness => throw MathServiceProvider.NotCalled("LU robustness");

        public Matrix Inverse(ISolverSettings settings = null) => throw MathServiceProvider.NotCalled("LU inverse");
    }

    /// <summary>
    /// Least-squares, least-norm solutions: singular values at or below SingularTolerance times the largest one
    /// are left out. The null-space overload adds the part of its vector that the matrix does not see.
    /// </summary>
    public class SingularValueDecomposition : ISingularValueDecomposition
    {
        private readonly Matrix<double> _u;
        private readonly Matrix<double> _vt;
        private readonly double[] _s;
        private readonly int _rows;
        private readonly int _columns;

        public SingularValueDecomposition(Matrix matrix)
        {
            var svd = MathServiceProvider.ToMathNet(matrix).Svd(true);
            _u = svd.U;
            _vt = svd.VT;
            _s = svd.S.ToArray();
            _rows = matrix.RowCount;
            _columns = matrix.ColumnCount;
        }

        public GenericVector Solve(GenericVector rhs, ISolverSettings settings = null)
            => Solve(rhs, null, settings);

        public GenericVector Solve(GenericVector rhs, GenericVector nullSpaceOptimization, ISolverSettings settings = null)
        {
            var tolerance = settings != null && settings.SingularTolerance > 0
                ? settings.SingularTolerance
                : Math.Max(_rows, _columns) * MathNet.Numerics.Precision.DoublePrecision;
            var limit = tolerance * (_s.Length > 0 ? _s.Max() : 0);
            var b = Vector<double>.Build.DenseOfArray(rhs.GetDataArray());
            var nullPart = nullSpaceOptimization == null ? null : Vector<double>.Build.DenseOfArray(nullSpaceOptimization.GetDataArray());
            var x = Vector<double>.Build.Dense(_columns);
            for (var i = 0; i < _s.Length; i++)
            {
                if (_s[i] <= limit) continue;
                var v = _vt.Row(i);
                x += v * (_u.Column(i) * b / _s[i]);
                if (nullPart != null) nullPart -= v * (v * nullPart);
            }
            if (nullPart != null) x += nullPart;
            return new GenericVector(x.ToArray(), true);
        }

        public double Robustness => throw MathServiceProvider.NotCalled("SVD robustness");
        public GenericVector SingularValues => throw MathServiceProvider.NotCalled("SVD singular values");
        public Matrix RightSingularVectors => throw MathServiceProvider.NotCalled("SVD singular vectors");
        public Matrix LeftSingularVectors => throw MathServiceProvider.NotCalled("SVD singular vectors");
        public Matrix Inverse(ISolverSettings settings = null) => throw MathServiceProvider.NotCalled("SVD inverse");
    }

    public class MatrixOperations : IMatrixOperations
    {
        private readonly Matrix<double> _matrix;

        public MatrixOperations(Matrix matrix)
        {
            _matrix = MathServiceProvider.ToMathNet(matrix);
        }

        public double Determinante() => _matrix.Determinant();

        /// <summary>
        /// Eigenvectors in the columns, in the order of the eigenvalues (ascending for a symmetric matrix).
        /// </summary>
        public void GetEigenDecomposition(out GenericVector eigenValues, out Matrix eigenVectors)
        {
            var evd = _matrix.Evd();
            eigenValues = new GenericVector(evd.EigenValues.Select(value => value.Real).ToArray(), true);
            eigenVectors = MathServiceProvider.FromMathNet(evd.EigenVectors);
        }

        public Matrix Inverse() => throw MathServiceProvider.NotCalled("matrix inverse");

        public Matrix PseudoInverse() => throw MathServiceProvider.NotCalled("pseudo-inverse");
    }
}
