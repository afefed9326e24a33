using System;
using LanreFen.BlueFire.Core.Interfaces;
using LanreFen.BlueFire.Core.Math;
using LanreFen.BlueFire.Core.Data;

namespace BlueFire.Core.Data.Framework
{
    /// <summary>
    /// Holds information for inverse kinematic solver.
    /// </summary>
	[Serializable]
    public class SolverSettings : ISolverSettings
    {
        /// <summary>
        /// Maximum number of iterations the calculations may run.
        /// </summary>
        public int MaxNumIterations { get; set; } = 100;

        /// <summary>
        /// The flags here carry no comment; their meaning is fixed by the solver that reads them.
        /// </summary>
        public bool OptimizeMax { get; set; } = false;

        /// <summary>
        /// Acceptance criteria for inverse kinematic calculation (percent).
        /// </summary>
        public double AcceptanceCriteria { get; set; } = 1e-14;

        /// <summary>
        /// Upper convergence limit.
        /// </summary>
        public double ConvergenceTolerance { get; set; } = 1e-14;

        /// <summary>
        /// Line search damping.
        /// </summary>
        public double LineSearchDamping { get; set; } = 0.5;

        /// <summary>
        /// singular tolerance determines the threshold at which singular values are treated as 0
        /// </summary>
        public double SingularTolerance { get; set; } = 1e-6;

        /// <summary>
        /// Decay is used to fine tune Damped Least Squares algorithm behavior. As the solution converges to zero error, a damping factor will decay according to decay value.
        /// </summary>
        public double Decay { get; set; } = 0.3;

        /// <summary>
        /// Off by default.
        /// </summary>
        public bool UseNullspace { get; set; } = false;

        /// <summary>
        /// Scalar gain to work together with lambda, when computing:  dX = J*dQ +  Lambda*gain*e 
        /// </summary>
        public double PerturbationGain { get; set; } = 0.1;

        /// <summary>
        /// Bottom threshold of the lambda gain. Values below will cause the gain to be replaced by this threshold.
        /// </summary>
        public double MinimumPerturbationGain { get; set; } = 1e-4;

    }
}
