/*
 * Adapts an ISolvableEx<T> plus one fixed state object to the plain ISolvable interface, so
 * solvers that know nothing of T can drive it. Size and perturbation calls forward unchanged, and
 * both Evaluate overloads append the stored state as the last argument.
 */
namespace LanreFen.BlueFire.Core.Math.Solver
{
    using LanreFen.BlueFire.Core.Interfaces;
    using System.Runtime.CompilerServices;

    public class SolvableWithState<T> : ISolvable where T : class
    {
        readonly ISolvableEx<T> _solvable;
        readonly T _state;

        public SolvableWithState(ISolvableEx<T> solvable, T state)
        {
            _solvable = solvable;
            _state = state;
        }

        [MethodImpl(MethodImplOptions.AggressiveInlining)]
        public void GetSystemSize(out int nEq, out int nVar)
        {
            _solvable.GetSystemSize(out nEq, out nVar);
        }

        [MethodImpl(MethodImplOptions.AggressiveInlining)]
        public void SetPerturbation(GenericVector dx)
        {
            _solvable.SetPerturbation(dx);
        }

        [MethodImpl(MethodImplOptions.AggressiveInlining)]
        public void Evaluate(GenericVector rhs, GenericVector x)
        {
            // The same _state instance accompanies every evaluation, including those a solver
            // makes while building a Jacobian.
            _solvable.Evaluate(rhs, x, _state);
        }

        [MethodImpl(MethodImplOptions.AggressiveInlining)]
        public void Evaluate(GenericVector rhs, GenericVector nullSpaceOptimization, GenericVector x)
        {
            _solvable.Evaluate(rhs, nullSpaceOptimization, x, _state);
        }
    }
}
