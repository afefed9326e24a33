/*
 * Tuning values for solvers: an iteration cap, acceptance, convergence and singular tolerances,
 * line-search damping, a null-space switch, a maximize flag, decay and perturbation gains. Only
 * MaxNumIterations and UseNullspace can be set through this interface.
 */
namespace LanreFen.BlueFire.Core.Interfaces
{
    public interface ISolverSettings
    {
        int MaxNumIterations { get; set; }
        double AcceptanceCriteria { get; }
        double ConvergenceTolerance { get; }
        double LineSearchDamping { get; }
        double SingularTolerance { get; }
        bool UseNullspace { get; set; }
        bool OptimizeMax { get; }
        double Decay { get; }
        double PerturbationGain { get; }
        double MinimumPerturbationGain { get; }
    }
}
