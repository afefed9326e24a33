/*
 * Minimizes a residual objective of an ISolvable by Hooke–Jeeves pattern search, without
 * derivatives. Each Solve iteration saves x as the solid base, applies the accumulated pattern
 * move if there is one, then runs Explore, which probes every variable in random order by
 * ±dx[i]·_perturbationGain. Accepted probes lower EstimatedError and add into _xPattern; a failed
 * exploration without a pattern shrinks the gain by Decay, and an iteration that does not lower
 * the error restores the solid base. The loop ends when the gain drops below
 * MinimumPerturbationGain or the error reaches zero.
 */
using LanreFen.BlueFire.Core.Framework;
using LanreFen.BlueFire.Core.Interfaces;
using LanreFen.BlueFire.Core.Threading;
using System.Collections.Generic;
using System.Threading;

namespace LanreFen.BlueFire.Core.Math.Solver
{
    public class HookeJeevesSolver : ISolver
    {
        readonly ISolvable _solvable;
        readonly ISolverSettings _settings;
        IRandom _random;
        CancellationHandler _cancelHandler;
        CancellationToken _token;

        int _nVariables = -1;        // number of variables (unknowns)
        int _nEquations = -1;        // number of equation
        int _nActEquations = -1;     // number of actual equations

        /// <summary>
        /// _xPattern accumulates the signed sum of accepted probe steps since the last
        /// ResetPattern, and _hasPattern marks that at least one was accepted.
        /// </summary>
        bool _hasPattern;
        double _perturbationGain;
        GenericVector _xPattern;
        GenericVector _xSolidBase;
        GenericVector _x, _dx, _xOld;
        GenericVector _rhs;

        readonly List<int> _explorationOrder = new List<int>();

        public int IterationCount { get; private set; }

        public GenericVector Result { get; private set; }

        public double EstimatedError { get; private set; } = 1e6;

        bool IsUnderconstraint => _nActEquations > 0;

        public HookeJeevesSolver(ISolvable solvable, ISolverSettings settings)
        {
            _solvable = solvable;
            _settings = settings;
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
            // The linked token is created after Initialize and checked once per outer iteration,
            // so cancellation throws between iterations.
            _token = _cancelHandler.GetToken(token);

            // For example PerturbationGain 1, Decay 0.5 and MinimumPerturbationGain 0.01 end the
            // loop after seven gain reductions, since 0.5^7 ≈ 0.0078.
            while (_perturbationGain >= _settings.MinimumPerturbationGain && EstimatedError > 0)
            {
                ++IterationCount;
                CheckCancellation();

                // save current state
                SaveXtoSolidBaseX();
                var oldValue = EstimatedError;

                // apply pattern
                if (_hasPattern)
                {
                    // Pattern move: jump by the accumulated steps and score that point, so Explore
                    // must beat the error there.
                    ApplyPatternToX();
                    _solvable.Evaluate(_rhs, _x);
                    EstimatedError = GetObjectiveFunctionValue();
                }

                // do exploratory move. If it fails reduce the perturbation else re-create pattern from exploration move
                if (!Explore())
                {
                    // The gain shrinks only when no probe improved and no pattern exists; with a
                    // pattern, the pattern is dropped and the next iteration explores again at the
                    // same gain.
                    if (!_hasPattern)
                    {
                        ++IterationCount;   // double time for full evaluation 
                        _perturbationGain *= _settings.Decay;
                    }
                    else ResetPattern();    // re-initialize pattern
                }

                // if we make things worse go back to solid base and reset pattern
                if (oldValue <= EstimatedError)
                {
                    // Reached when the pattern move plus exploration did not beat the error at the
                    // solid base, including every failed pattern-free exploration; rolling back
                    // keeps x from ending an iteration worse than it started.
                    ResetPattern();
                    EstimatedError = oldValue;
                    RestoreXatSolidBaseX();
                }
            }

            ////////////////////////// Finalize Solution //////////////////////////
            _solvable.Evaluate(_rhs, _x);
            // _rhs is re-evaluated because Explore can leave it holding a rejected probe; Solve
            // always reports success, so callers judge the outcome by EstimatedError.
            Result = _x;

            return true;
        }

        public void Cancel()
        {
            _cancelHandler.Cancel(true);
        }

        void Initialize(GenericVector initialCondition)
        {
            _random = MathFactory.GetRandomGenerator();
            _solvable.GetSystemSize(out var nEquations, out var nVariables);

            IterationCount = 0;
            _perturbationGain = _settings.PerturbationGain;

            _nActEquations = -1;
            _nEquations = nEquations;
            _nVariables = nVariables;
            // The residual buffer is widened to one entry per variable while _nActEquations keeps
            // the real count: 2 equations and 5 variables give _rhs of length 5, and SumRhs
            // divides by 2.
            if (nVariables > nEquations)
            {
                _nActEquations = nEquations;
                _nEquations = _nVariables;
            }

            _x = new GenericVector(_nVariables);
            _dx = new GenericVector(_nVariables);
            _xOld = new GenericVector(_nVariables);
            _xPattern = new GenericVector(_nVariables);
            _xSolidBase = new GenericVector(_nVariables);
            initialCondition.CopyTo(_x);
            _solvable.SetPerturbation(_dx);

            _rhs = new GenericVector(_nEquations);
            _solvable.Evaluate(_rhs, _x);
            EstimatedError = GetObjectiveFunctionValue();

            ResetPattern();
        }

        void CheckCancellation()
        {
            _token.ThrowIfCancellationRequested();
        }

        /// <summary>
        /// Random permutation: each pick removes a remaining index, so every variable is explored
        /// exactly once per sweep, in a fresh order.
        /// </summary>
        void DetermineExplorationOrder()
        {
            var order0 = new List<int>();
            for (var i = 0; i < _nVariables; i++)
                order0.Add(i);
            _explorationOrder.Clear();
            while (order0.Count > 0)
            {
                var imax = _random.GetInt(0, order0.Count - 1);
                _explorationOrder.Add(order0[imax]);
                order0.RemoveAt(imax);
            }
        }

        double GetObjectiveFunctionValue()
        {
            // OptimizeMax scores the square of the largest absolute residual; otherwise the mean
            // squared residual from SumRhs is used.
            if (_settings.OptimizeMax)
            {
                var absMax = _rhs.AbsMax;
                return absMax * absMax;
            }
            return SumRhs();
        }

        void ResetPattern()
        {
            for (var i = 0; i < _nVariables; i++)
                _xPattern[i] = 0;
            _hasPattern = false;
        }

        void SaveXtoOldX()
        {
            for (var i = 0; i < _nVariables; i++)
                _xOld[i] = _x[i];
        }

        void SaveXtoSolidBaseX()
        {
            for (var i = 0; i < _nVariables; i++)
                _xSolidBase[i] = _x[i];
        }

        void RestoreXatSolidBaseX()
        {
            for (var i = 0; i < _nVariables; i++)
                _x[i] = _xSolidBase[i];
        }

        void ApplyPatternToX()
        {
            for (var i = 0; i < _nVariables; i++)
                _x[i] += _xPattern[i];
        }

        /// <summary>
        /// Later coordinates start from the point left by earlier ones, and a probe is kept only if
        /// strictly below EstimatedError, which drops as probes succeed; returns true if any probe
        /// was kept.
        /// </summary>
        bool Explore()
        {
            DetermineExplorationOrder();
            SaveXtoOldX();
            var found = false;                  // Value defining if the exploration was successful

            // check the function at minimum 2n configuration
            for (var k = 0; k < _nVariables; k++)
            {
                // Check value at x[i]+dx[i])
                var i = _explorationOrder[k];   // cycle of the numbering
                // Step size, e.g. dx[i] 0.1 at gain 0.5 gives 0.05; the positive direction is
                // tried first, the negative one only if it fails.
                var down = _dx[i] * _perturbationGain;
                _x[i] += down;
                _solvable.Evaluate(_rhs, _x);
                var fchk = GetObjectiveFunctionValue();
                if (fchk < EstimatedError)
                {
                    // Update f(x)
                    EstimatedError = fchk;
                    // Change base point 
                    found = true;
                    _xPattern[i] += down;
                    _hasPattern = true;
                }
                else
                {
                    // Check value at x[i]-dx[i])
                    _x[i] = _xOld[i] - down;
                    _solvable.Evaluate(_rhs, _x);
                    fchk = GetObjectiveFunctionValue();
                    if (fchk < EstimatedError)
                    {
                        // Update f(x)
                        EstimatedError = fchk;
                        // Change base point 
                        found = true;
                        _xPattern[i] -= down;
                        _hasPattern = true;
                    }
                    else _x[i] = _xOld[i];
                }
            }
            return found;
        }

        double SumRhs()
        {
            double ssqW = 0;
            var n = IsUnderconstraint ? _nActEquations : _nEquations;
            for (var i = 0; i < n; i++)
                ssqW += _rhs[i] * _rhs[i];
            return ssqW / n;
        }
    }
}
