/*
 * Iterative solver. Solve starts from an initial condition, optionally with bounds, takes a
 * CancellationToken and returns Success. Result, IterationCount and EstimatedError then describe
 * the run, and Cancel is a separate way to stop it.
 */
using System.Threading;
using LanreFen.BlueFire.Core.Framework;
using LanreFen.BlueFire.Core.Math;

namespace LanreFen.BlueFire.Core.Interfaces
{
    public interface ISolver
    {
        int IterationCount { get; }
        double EstimatedError { get; }

        GenericVector Result { get; }

        Success Solve
        (
            GenericVector initialCondition,
            CancellationToken token
        );

        /// <summary>
        /// Upper bounds come before lower bounds; both are GenericVector, so the compiler does not
        /// catch the two being swapped.
        /// </summary>
        Success Solve
        (
            GenericVector initialCondition,
            GenericVector upperBounds,
            GenericVector lowerBounds,
            CancellationToken token
        );

        void Cancel();
    }
}
