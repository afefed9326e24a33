/*
 * Singular value decomposition of a matrix. It exposes the singular values and the left and right
 * singular vectors, and adds a Solve overload that also takes a null-space optimization vector.
 */
using LanreFen.BlueFire.Core.Math;

namespace LanreFen.BlueFire.Core.Interfaces
{
    public interface ISingularValueDecomposition : IMatrixDecomposition
    {
        GenericVector SingularValues { get; }
        Matrix RightSingularVectors { get; }
        Matrix LeftSingularVectors { get; }

        GenericVector Solve
        (
            GenericVector rhs,
            GenericVector nullSpaceOptimization,
            ISolverSettings settings = null
        );
    }
}
