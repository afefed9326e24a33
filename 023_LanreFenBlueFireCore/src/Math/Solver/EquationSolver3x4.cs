/*
 * Solves the 3×3 linear system SystemMatrix·x = b by Cramer's rule, filling x and returning false
 * without solving when the determinant is machine-zero.
 */
using System;

namespace LanreFen.BlueFire.Core.Math.Solver
{
    public class EquationSolver3x4
    {
        readonly Matrix _t = new Matrix(3, 3);

        public Matrix SystemMatrix { get; } = new Matrix(3, 3);

        public GenericVector b { get; } = new GenericVector(3);

        public bool Cramer(out GenericVector x)
        {
            x = new GenericVector(3);
            var d = MathFactory.GetMatrixOperations(SystemMatrix).Determinante();
            if (BfMath.IsMachineZero(d))
                return false;
            for (var j = 0; j <= 2; j++)
            {
                // Recopy the matrix for each column so only column j holds b; _t is scratch reused
                // across columns and calls.
                SystemMatrix.CopyTo(_t);
                _t[0, j] = b[0];
                _t[1, j] = b[1];
                _t[2, j] = b[2];
                x[j] = MathFactory.GetMatrixOperations(_t).Determinante() / d;
            }
            return true;
        }
    }
}
