/*
 * A Matrix of size equations × variables that fills itself with finite-difference derivatives of
 * an ISolvable's residuals, one column per variable. Compute dispatches on the mode chosen at
 * Create: forward differences cost one base evaluation plus one per variable, the two-point
 * centered scheme two per variable, and the five-point scheme four per variable. Each scheme
 * perturbs the caller's x in place and restores the column's component afterwards, and a
 * non-negative nActualEquations zeroes every row from that index on.
 */
using LanreFen.BlueFire.Core.Framework;
using LanreFen.BlueFire.Core.Interfaces;

namespace LanreFen.BlueFire.Core.Math.Solver
{
    [System.Serializable]
    public class NumericJacobian : Matrix, IJacobianSolver
    {
        readonly DifferentiationMethod _mode;
        readonly ISolvable _solvable;
        readonly GenericVector[] _fEval;

        public static NumericJacobian Create(ISolvable solvable, DifferentiationMethod mode = DifferentiationMethod.Forward)
        {
            solvable.GetSystemSize(out var nEq, out var nVar);
            return new NumericJacobian(nEq, nVar, solvable, mode);
        }

        NumericJacobian(int nEq, int nVar, ISolvable solvable, DifferentiationMethod mode) : base(nEq, nVar)
        {
            _mode = mode;
            _solvable = solvable;
            // Five-point mode gets five residual buffers, the other modes two, each sized to the
            // equation count in Initialize.
            _fEval = _mode == DifferentiationMethod.CenteredFive ? new GenericVector[5] : new GenericVector[2];
            Initialize(nEq);
        }

        int NVariables => ColumnCount;
        int NEquations => RowCount;

        public Matrix Jacobian => this;

        void Initialize(int nEqs)
        {
            for (var k = 0; k < _fEval.Length; ++k) _fEval[k] = new GenericVector(nEqs);
        }

        public void Compute(GenericVector x, GenericVector dx, int nActualEquations = -1)
        {
            // Any mode other than Forward and CenteredTwo falls through to the five-point scheme.
            if (_mode == DifferentiationMethod.Forward) CalculateForward(x, dx, nActualEquations);
            else if (_mode == DifferentiationMethod.CenteredTwo) CalculateCenteredTwo(x, dx, nActualEquations);
            else CalculateCenteredFive(x, dx, nActualEquations);
        }

        void CalculateForward(GenericVector x, GenericVector dx, int nActualEquations = -1)
        {
            // f(x) is evaluated once and shared by all columns; each entry is (f(x + dx[i]) −
            // f(x)) / dx[i], e.g. residuals 2 and 2.3 with dx 0.1 give 3.
            _solvable.Evaluate(_fEval[0], x);

            for (var i = 0; i < NVariables; ++i)
            {
                var residual = x[i];
                x[i] = residual + dx[i];
                _solvable.Evaluate(_fEval[1], x);
                // With nActualEquations = 2 and 5 rows, rows 2 to 4 of this column become 0.
                if (nActualEquations > -1)
                {
                    for (var j = 0; j < NEquations; j++)
                        this[j, i] = j >= nActualEquations ? 0 : (_fEval[1][j] - _fEval[0][j]) / dx[i];
                }
                else
                {
                    for (var j = 0; j < NEquations; j++)
                        this[j, i] = (_fEval[1][j] - _fEval[0][j]) / dx[i];
                }

                // Restoring before the next column keeps each column a single-variable
                // perturbation and returns x unchanged to the caller.
                x[i] = residual;
            }
        }

        /// <summary>
        /// Central difference (f(x+h) − f(x−h)) / 2h; for f = x² at x = 1 with h = 0.1 this gives
        /// (1.21 − 0.81) / 0.2 = 2.
        /// </summary>
        void CalculateCenteredTwo(GenericVector x, GenericVector dx, int nActualEquations = -1)
        {
            for (var i = 0; i < NVariables; ++i)
            {
                var residual = x[i];
                x[i] = residual + dx[i];
                _solvable.Evaluate(_fEval[0], x);
                x[i] = residual - dx[i];
                _solvable.Evaluate(_fEval[1], x);
                if (nActualEquations > -1)
                {
                    for (var j = 0; j < NEquations; j++)
                        this[j, i] = j >= nActualEquations ? 0 : (_fEval[0][j] - _fEval[1][j]) / (2.0 * dx[i]);
                }
                else
                {
                    for (var j = 0; j < NEquations; j++)
                        this[j, i] = (_fEval[0][j] - _fEval[1][j]) / (2.0 * dx[i]);
                }

                x[i] = residual;
            }
        }

        /// <summary>
        /// Five-point stencil (−f(x+2h) + 8f(x+h) − 8f(x−h) + f(x−2h)) / 12h; for f = x³ at x = 1,
        /// h = 0.1: (−1.728 + 10.648 − 5.832 + 0.512) / 1.2 = 3.
        /// </summary>
        void CalculateCenteredFive(GenericVector x, GenericVector dx, int nActualEquations = -1)
        {
            for (var i = 0; i < NVariables; ++i)
            {
                var residual = x[i];
                x[i] = residual + 2.0 * dx[i];
                _solvable.Evaluate(_fEval[0], x);
                x[i] = residual + dx[i];
                _solvable.Evaluate(_fEval[1], x);
                x[i] = residual - dx[i];
                _solvable.Evaluate(_fEval[2], x);
                x[i] = residual - 2.0 * dx[i];
                _solvable.Evaluate(_fEval[3], x);
                if (nActualEquations > -1)
                {
                    for (var j = 0; j < NEquations; j++)
                        this[j, i] = j >= nActualEquations ? 0 : (-_fEval[0][j] + 8.0 * _fEval[1][j]- 8.0 * _fEval[2][j] + _fEval[3][j]) / (12.0 * dx[i]);
                }
                else
                {
                    for (var j = 0; j < NEquations; j++)
                        this[j, i] = (-_fEval[0][j] + 8.0 * _fEval[1][j] - 8.0 * _fEval[2][j] + _fEval[3][j]) / (12.0 * dx[i]);
                }

                x[i] = residual;
            }
        }
    }
}
