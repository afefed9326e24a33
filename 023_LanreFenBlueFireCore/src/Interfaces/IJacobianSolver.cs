using LanreFen.BlueFire.Core.Math;

namespace LanreFen.BlueFire.Core.Interfaces
{
    /// <summary> Jacobi-Algorithms solving Jacobian matrices. </summary>
    public interface IJacobianSolver
    {
        /// <summary>
        /// A value of -1 for nActualEquations is the default.
        /// </summary>
        void Compute(GenericVector x, GenericVector dx, int nActualEquations = -1);

        Matrix Jacobian { get; }
    }
}
