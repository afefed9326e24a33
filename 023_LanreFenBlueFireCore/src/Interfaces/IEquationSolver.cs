using System;
using System.Threading.Tasks;
using LanreFen.BlueFire.Core.Framework;

namespace LanreFen.BlueFire.Core.Interfaces
{
    /// <summary> Finds the roots of a function. </summary>
    public interface IEquationSolver
    {
        /// <summary> Iterations used in the last invocation of <see cref="Solve"/> </summary>
        int IterationCount { get; }

        /// <summary> Expected Error of the solver. </summary>
        double EstimatedError { get; }

        /// <summary> Use this method in async context. </summary>
        Task<Success> SolveAsync(Func<double, double> func, double lowerBound, double upperBound);

        /// <summary> Use this method in sync context. </summary>
        double Solve
        {
            // Getter-only, despite the summary calling it a method.
            get;
        }
    }
}
