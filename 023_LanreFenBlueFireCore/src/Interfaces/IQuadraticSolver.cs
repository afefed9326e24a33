using LanreFen.BlueFire.Core.Math;

namespace LanreFen.BlueFire.Core.Interfaces
{
    /// <summary>
    /// Quadratic program with two-sided bounds on both the constraints and the variables. Each
    /// bound array needs one entry per constraint row or per variable. The optimum and cost are
    /// only meaningful when true is returned.
    /// </summary>
    public interface IQuadraticSolver
    {
        /// <summary>
        /// Finds the minimum of function f(x) = 1/2 * xT H x + cT x.
        /// </summary>
        /// <param name="linearObjective">vector cT</param>
        /// <param name="quadraticObjective">Matrix H</param>
        /// <param name="constraints">Matrix of all constaints</param>
        /// <param name="constraintLowerBounds">Lower bounds of the constraints</param>
        /// <param name="constraintUpperBounds">Upper bounds of the constraints</param>
        /// <param name="variableLowerBounds">Lower bounds of the variables</param>
        /// <param name="variableUpperBounds">Upper bounds of the variables</param>
        /// <param name="optimum">Position of the optimum</param>
        /// <param name="cost">Value of the function at the optimum</param>
        /// <returns>True if a solution exists, false if no valid solution was found.</returns>
        bool SolveQuadraticProgram
        (
            double[] linearObjective,
            Matrix quadraticObjective,
            Matrix constraints,
            double[] constraintLowerBounds,
            double[] constraintUpperBounds,
            double[] variableLowerBounds,
            double[] variableUpperBounds,
            out double[] optimum,
            out double cost
        );
    }
}
