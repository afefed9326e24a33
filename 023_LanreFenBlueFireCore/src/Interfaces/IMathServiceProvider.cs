/*
 * Factory for numeric services. It returns splines through points or transforms; LU, SVD and
 * Cholesky decompositions and general operations for a given matrix; random generators, with or
 * without a seed; a quadratic program solver, a clustering algorithm and a bisection equation
 * solver.
 */
using LanreFen.BlueFire.Core.Math;

namespace LanreFen.BlueFire.Core.Interfaces
{
    public interface IMathServiceProvider
    {
        IPointSpline GetSpline(Point[] points);
        ITransformSpline GetSpline(Transform[] transforms);
        ILuDecomposition GetLuDecomposition(Matrix matrix);
        ISingularValueDecomposition GetSvdDecomposition(Matrix matrix);
        ICholeskyDecomposition GetCholeskyDecomposition(Matrix matrix);
        IMatrixOperations GetMatrixOperations(Matrix matrix);
        IRandom GetRandomGenerator();
        IRandom GetRandomGenerator(int seed);
        /// <summary>
        /// The solver is built from an ISolvable system, solver settings and an IJacobianSolver, so
        /// all three must exist before this call.
        /// </summary>
        ISolver GetLevenbergMarquartSolver(ISolvable solvable, ISolverSettings settings, IJacobianSolver jacobian);
        IQuadraticSolver GetQuadraticProgramSolver();
        IClustering GetClusteringAlgorithm();
        IEquationSolver GetBisectionEquationSolver();
    }
}
