/*
 * Equation system that a solver drives. It reports its equation and variable counts, takes a
 * perturbation step, and evaluates with a right-hand side vector and x; one Evaluate overload also
 * takes a null-space optimization vector.
 */
using LanreFen.BlueFire.Core.Math;

namespace LanreFen.BlueFire.Core.Interfaces
{
    public interface ISolvable
    {
        void GetSystemSize
        (
            out int nEq,
            out int nVar
        );

        void SetPerturbation(GenericVector dx);

        void Evaluate
        (
            GenericVector rhs,
            GenericVector x
        );

        void Evaluate
        (
            GenericVector rhs,
            GenericVector nullSpaceOptimization,
            GenericVector x
        );
    }
}
