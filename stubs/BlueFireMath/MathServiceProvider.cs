// Stand-in for the product's native maths library, which serves LanreFen.BlueFire.Core's IMathServiceProvider (registered with
// MathFactory.Register). Only what the core library's jobs call is done, by MathNet.Numerics: SVD (Gauss-Newton solver), LU
// (Savitzky-Golay coefficients), determinant and eigen decomposition (Cramer, bounding box, PCA), the random
// generator (Hooke-Jeeves) and the quadratic program (bounding-mesh decimation).
using System;
using LanreFen.BlueFire.Core.Interfaces;
using LanreFen.BlueFire.Core.Math;
using MathNet.Numerics.Random;
using Matrix = LanreFen.BlueFire.Core.Math.Matrix;

namespace BlueFireMath
{
    public class MathServiceProvider : IMathServiceProvider
    {
        public ILuDecomposition GetLuDecomposition(Matrix matrix) => new LuDecomposition(matrix);

        public ISingularValueDecomposition GetSvdDecomposition(Matrix matrix) => new SingularValueDecomposition(matrix);

        public IMatrixOperations GetMatrixOperations(Matrix matrix) => new MatrixOperations(matrix);

        public IRandom GetRandomGenerator() => new RandomGenerator(new SystemRandomSource());

        public IRandom GetRandomGenerator(int seed) => new RandomGenerator(new SystemRandomSource(seed));

        public IQuadraticSolver GetQuadraticProgramSolver() => new QuadraticProgramSolver();

        public IPointSpline GetSpline(Point[] points) => throw NotCalled("point spline");

        public ITransformSpline GetSpline(Transform[] transforms) => throw NotCalled("transform spline");

        public ICholeskyDecomposition GetCholeskyDecomposition(Matrix matrix) => throw NotCalled("Cholesky decomposition");

        public ISolver GetLevenbergMarquartSolver(ISolvable solvable, ISolverSettings settings, IJacobianSolver jacobian)
            => throw NotCalled("Levenberg-Marquardt solver");

        public IClustering GetClusteringAlgorithm() => throw NotCalled("clustering");

        public IEquationSolver GetBisectionEquationSolver() => throw NotCalled("bisection equation solver");

        internal static NotSupportedException NotCalled(string what)
            => new NotSupportedException($"The maths stand-in has no {what}: no job of the program calls it.");

        internal static MathNet.Numerics.LinearAlgebra.Matrix<double> ToMathNet(Matrix matrix)
            => MathNet.Numerics.LinearAlgebra.Matrix<double>.Build.DenseOfColumnMajor(matrix.RowCount, matrix.ColumnCount, matrix.GetAsColMajorArray());

        internal static Matrix FromMathNet(MathNet.Numerics.LinearAlgebra.Matrix<double> matrix)
            => new Matrix(matrix.RowCount, matrix.ColumnCount, matrix.ToColumnMajorArray(), true);
    }
}
