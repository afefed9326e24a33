/*
 * Gives static access to math services such as splines, matrix decompositions, random generators
 * and solvers. A static constructor installs DummyMathServiceProvider, and Register can replace it
 * for the whole process. Most getters pass their call to whichever provider is current. The
 * quasi-Gauss-Newton and Hooke-Jeeves solvers are built directly, so they do not depend on the
 * registered provider.
 */
using LanreFen.BlueFire.Core.Interfaces;
using LanreFen.BlueFire.Core.Math;
using LanreFen.BlueFire.Core.Math.Solver;

namespace LanreFen.BlueFire.Core.Math
{
    public class MathFactory
    {
        /// <summary>
        /// Runs before the first member is used, so a provider exists even if Register is never
        /// called.
        /// </summary>
        static MathFactory()
        {
            _provider = new DummyMathServiceProvider();
        }

        /// <summary>
        /// This static field is shared by every caller; the last Register call wins.
        /// </summary>
        private static IMathServiceProvider _provider;

        /// <summary>
        /// Affects only later calls; objects already obtained keep the old provider's
        /// implementation. Registering null makes every provider-backed getter fail.
        /// </summary>
        public static void Register(IMathServiceProvider provider)
        {
            _provider = provider;
        }

        public static IPointSpline GetSpline(Point[] points)
        {
            return _provider.GetSpline(points);
        }

        public static ITransformSpline GetSpline(Transform[] transforms)
        {
            return _provider.GetSpline(transforms);
        }

        public static ILuDecomposition GetLuDecomposition(Matrix matrix)
        {
            return _provider.GetLuDecomposition(matrix);
        }

        public static ISingularValueDecomposition GetSvdDecomposition(Matrix matrix)
        {
            return _provider.GetSvdDecomposition(matrix);
        }

        public static ICholeskyDecomposition GetCholeskyDecomposition(Matrix matrix)
        {
            return _provider.GetCholeskyDecomposition(matrix);
        }

        public static IMatrixOperations GetMatrixOperations(Matrix matrix)
        {
            return _provider.GetMatrixOperations(matrix);
        }

        public static IRandom GetRandomGenerator()
        {
            return _provider.GetRandomGenerator();
        }

        public static IRandom GetRandomGenerator(int seed)
        {
            return _provider.GetRandomGenerator(seed);
        }

        public static ISolver GetLevenbergMarquartSolver(
            ISolvable solvable, ISolverSettings settings, IJacobianSolver jacobian)
        {
            return _provider.GetLevenbergMarquartSolver(solvable, settings, jacobian);
        }

        public static ISolver GetQuasiGausNewtonSolver(ISolvable solvable,
                                                              ISolverSettings settings,
                                                              IJacobianSolver jacobian)
        {
            // Built directly, so Register has no effect on this solver.
            return new InverseGaussNewtonSolver(solvable, settings, jacobian);
        }

        public static ISolver GetHooksAndJeeves(ISolvable solvalbe,
                                                       ISolverSettings settings)
        {
            // Also built directly, ignoring the registered provider.
            return new HookeJeevesSolver(solvalbe, settings);
        }

        public static IEquationSolver GetBisectionEquationSolver()
        {
            return _provider.GetBisectionEquationSolver();
        }

        public static IQuadraticSolver GetQuadraticProgramSolver()
        {
            return _provider.GetQuadraticProgramSolver();
        }

        public static IClustering GetClusteringAlgorithmSolver()
        {
            return _provider.GetClusteringAlgorithm();
        }
    }
}
