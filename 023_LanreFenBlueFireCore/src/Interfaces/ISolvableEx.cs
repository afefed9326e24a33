/*
 * Same system contract as ISolvable, but each Evaluate overload also receives a state object of
 * reference type T. The state is passed with each call instead of being held on the instance.
 */
using LanreFen.BlueFire.Core.Math;

namespace LanreFen.BlueFire.Core.Interfaces
{
    public interface ISolvableEx<T> where T : class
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
            GenericVector x,
            T state
        );

        void Evaluate
        (
            GenericVector rhs,
            GenericVector nullSpaceOptimization,
            GenericVector x,
            T state
        );
    }
}
