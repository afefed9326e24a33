/*
 * Shared base for matrix decompositions: Solve and Inverse take optional solver settings, which
 * are null by default, and Robustness is exposed as a double.
 */
using LanreFen.BlueFire.Core.Math;

namespace LanreFen.BlueFire.Core.Interfaces
{
    public interface IMatrixDecomposition
    {
        double Robustness { get; }

        GenericVector Solve(GenericVector rhs, ISolverSettings settings = null);

        Matrix Inverse(ISolverSettings settings = null);
    }
}
