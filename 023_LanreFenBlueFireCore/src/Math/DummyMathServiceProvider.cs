/*
 * Implements IMathServiceProvider with every factory method throwing NotImplementedException, so
 * any request for a spline, decomposition, matrix operations, random generator, solver or
 * clustering made through this provider fails at call time. The class has no access modifier and
 * is therefore internal, so only code in the same assembly can create it.
 */
using LanreFen.BlueFire.Core.Interfaces;
using System;

namespace LanreFen.BlueFire.Core.Math
{
    /// <summary>
    /// Dummy math class
    /// </summary>
    class DummyMathServiceProvider : IMathServiceProvider
    {
        /// <summary>
        /// Both GetSpline overloads throw before reading their array, so a null or empty input
        /// raises the same exception.
        /// </summary>
        public IPointSpline GetSpline(Point[] points)
        {
            throw new NotImplementedException();
        }

        public ITransformSpline GetSpline(Transform[] transforms)
        {
            throw new NotImplementedException();
        }

        public ILuDecomposition GetLuDecomposition(Matrix matrix)
        {
            throw new NotImplementedException();
        }

        public ISingularValueDecomposition GetSvdDecomposition(Matrix matrix)
        {
            throw new NotImplementedException();
        }

        public ICholeskyDecomposition GetCholeskyDecomposition(Matrix matrix)
        {
            throw new NotImplementedException();
        }

        public IMatrixOperations GetMatrixOperations(Matrix matrix)
        {
            throw new NotImplementedException();
        }

        public IRandom GetRandomGenerator()
        {
            throw new NotImplementedException();
        }

        /// <summary>
        /// The seed is never read, so this behaves exactly like the parameterless overload.
        /// </summary>
        public IRandom GetRandomGenerator(int seed)
        {
            throw new NotImplementedException();
        }

        /// <summary>
        /// None of solvable, settings or jacobian is used; the call throws immediately.
        /// </summary>
        public ISolver GetLevenbergMarquartSolver(ISolvable solvable, ISolverSettings settings, IJacobianSolver jacobian)
        {
            throw new NotImplementedException();
        }

        public IQuadraticSolver GetQuadraticProgramSolver()
        {
            throw new NotImplementedException();
        }

        public IClustering GetClusteringAlgorithm()
        {
            throw new NotImplementedException();
        }

        public IEquationSolver GetBisectionEquationSolver()
        {
            throw new NotImplementedException();
        }
    }
}
