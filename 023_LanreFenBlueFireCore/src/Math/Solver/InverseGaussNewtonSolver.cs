/*
 * Solves an ISolvable in a least-squares sense by damped Gauss–Newton steps. Each iteration builds
 * a forward-difference Jacobian at x, has an SVD solve for the step from the residuals, with a
 * null-space term when there are more variables than equations and UseNullspace is set, then
 * backtracks along that step in DoLineSearch. Solve stops after MaxNumIterations or when a line
 * search finds no acceptable point while the error already meets AcceptanceCriteria, and reports
 * success only if the final mean squared residual meets AcceptanceCriteria.
 */
using LanreFen.BlueFire.Core.Framework;
using LanreFen.BlueFire.Core.Interfaces;
using LanreFen.BlueFire.Core.Threading;
using System.Threading;

namespace LanreFen.BlueFire.Core.Math.Solver
{
    public class InverseGaussNewtonSolver : ISolver
    {
        readonly ISolvable _solvable;
        readonly ISolverSettings _settings;
        CancellationHandler _cancelHandler;
        CancellationToken _token;
        IJacobianSolver _jacobian;

        int _nVariables = -1;        // number of variables (unknowns)
        int _nEquations = -1;        // number of equation
        int _nActEquations = -1;     // number of actual equations
        GenericVector _x, _dx, _xOld, _xLast, _xBackUp, _xDeltaMove;
        GenericVector _rhs, _dxNullSpace, _rhsBackUp;

        /// <summary>
        /// A variable counts as not moving when its change this iteration is below dx[k] times this
        /// factor, e.g. 0.1 × 0.001 = 0.0001.
        /// </summary>
        double _variableStagnationMutiplier = 0.001;
        double _sqConvergenceTolerance = 1e-16;

        public int IterationCount { get; private set; }

        public GenericVector Result { get; private set; }

        public double EstimatedError { get; private set; } = 1e6;

        bool IsUnderconstraint => _nVariables > _nEquations;

        public InverseGaussNewtonSolver(ISolvable solvable, ISolverSettings settings, IJacobianSolver jacobianSolver)
        {
            _solvable = solvable;
            _settings = settings;
            _jacobian = jacobianSolver;
        }

        public Success Solve(GenericVector initialCondition, GenericVector upperBounds, GenericVector lowerBounds, CancellationToken token)
        {
            return Solve(initialCondition, token);
        }

        public Success Solve(GenericVector initialCondition, CancellationToken token)
        {
            _cancelHandler?.Dispose();
            _cancelHandler = new CancellationHandler();
            Initialize(initialCondition);
            _token = _cancelHandler.GetToken(token);

            IterationCount = 0;

            while (IterationCount < _settings.MaxNumIterations)
            {
                CheckCancellation();
                // _xLast keeps x from the iteration start for CheckForStagnation.
                _x.CopyTo(_xLast);
                if (!Move()) break;
                ++IterationCount;
            }

            // Finalize Solution
            Result = _x;

            return EstimatedError <= _settings.AcceptanceCriteria;
        }

        public void Cancel()
        {
            _cancelHandler.Cancel(true);
        }

        void Initialize(GenericVector initialCondition)
        {
            _solvable.GetSystemSize(out var nEquations, out var nVariables);
            IterationCount = 0;

            _nActEquations = -1;
            _nEquations = nEquations;
            _nVariables = nVariables;
            // Squared because it bounds drops in a mean squared residual; a tolerance of 1e-4
            // gives 1e-8.
            _sqConvergenceTolerance = _settings.ConvergenceTolerance * _settings.ConvergenceTolerance;
            // Replaces _jacobian with a forward-difference Jacobian built from the solvable.
            _jacobian = NumericJacobian.Create(_solvable, DifferentiationMethod.Forward);

            _x = new GenericVector(_nVariables);
            _dx = new GenericVector(_nVariables);
            _dxNullSpace = new GenericVector(_nVariables);
            _xLast = new GenericVector(_nVariables);
            _xBackUp = new GenericVector(_nVariables);
            _xDeltaMove = new GenericVector(_nVariables);
            _xOld = new GenericVector(_nVariables);
            initialCondition.CopyTo(_x);
            _solvable.SetPerturbation(_dx);

            _rhs = new GenericVector(_nEquations);
            _rhsBackUp = new GenericVector(_nEquations);
            _solvable.Evaluate(_rhs, _x);
            EstimatedError = SumRhs();
        }

        void CheckCancellation()
        {
            _token.ThrowIfCancellationRequested();
        }

        bool Move()
        {
            // _nActEquations stays -1, so every Jacobian row is filled.
            _jacobian.Compute(_x, _dx, _nActEquations);
            CheckCancellation();

            if (IsUnderconstraint && _settings.UseNullspace)
            {
                // This overload also fills _dxNullSpace, which the SVD solve uses alongside the
                // residuals.
                _solvable.Evaluate(_rhs, _dxNullSpace, _x);
                _xDeltaMove = MathFactory.GetSvdDecomposition(_jacobian.Jacobian).Solve(_rhs, _dxNullSpace, _settings);
            }
            else
            {
                _xDeltaMove = MathFactory.GetSvdDecomposition(_jacobian.Jacobian).Solve(_rhs, _settings);
            }

            CheckCancellation();

            return DoLineSearch();
        }

        /// <summary>
        /// Trials x = x_old − damping·_xDeltaMove from damping 1, multiplying by LineSearchDamping
        /// until below 0.001; a factor of 0.5 gives ten trials, 1 down to 1/512. The first trial
        /// CheckStoppingCondition accepts sets EstimatedError and keeps x.
        /// </summary>
        bool DoLineSearch()
        {
            StoreXAndRhs();
            _x.CopyTo(_xOld);
            var damping = 1.0;

            do
            {
                for (var k = 0; k < _nVariables; ++k) _x[k] = _xOld[k] - _xDeltaMove[k] * damping;
                _solvable.Evaluate(_rhs, _x);
                CheckCancellation();
                var checkObjective = SumRhs();
                if (!CheckStoppingCondition(checkObjective))
                {
                    EstimatedError = checkObjective;
                    return true;
                }

                damping *= _settings.LineSearchDamping;
            } while (damping >= 0.001);        // step back into the dx direction as we don't approach the correct solution

            // No trial was accepted: probe sizes shrink tenfold, narrowing the next Jacobian's
            // differences and the stagnation threshold, x and _rhs return to their pre-search
            // values, and iteration continues only while the error exceeds AcceptanceCriteria.
            for (var k = 0; k < _nVariables; ++k)
                _dx[k] *= 0.1;

            RestoreXAndRhs();

            return EstimatedError > _settings.AcceptanceCriteria;
        }

        bool CheckForStagnation()
        {
            for (var k = 0; k < _nVariables; ++k)
                if (BfMath.Abs(_x[k] - _xLast[k]) > _dx[k] * _variableStagnationMutiplier) return false;
            return true;
        }

        void RestoreXAndRhs()
        {
            // Replaces _x and _rhs with fresh copies of the backups rather than copying into them.
            _x = _xBackUp.Clone();
            _rhs = _rhsBackUp.Clone();
        }

        void StoreXAndRhs()
        {
            _x.CopyTo(_xBackUp);
            _rhs.CopyTo(_rhsBackUp);
        }

        /// <summary>
        /// True rejects the trial and the line search damps further; false accepts it.
        /// </summary>
        bool CheckStoppingCondition(double checkObjective)
        {
            // while we don't make things better continue search
            if (checkObjective >= EstimatedError) return true;
            // stop if change in objective is smaller than threshold
            if (EstimatedError - checkObjective < _sqConvergenceTolerance) return true;
            // stop if we aren't moving and do not improve obejctive
            return CheckForStagnation();
        }

        double SumRhs()
        {
            double ssqW = 0;
            var n = _nEquations;
            for (var i = 0; i < n; i++)
                ssqW += _rhs[i] * _rhs[i];
            // Mean of squared residuals over all _nEquations entries.
            return ssqW / n;
        }
    }
}
