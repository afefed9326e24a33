// Stand-in for the quadratic program solver of the product's native maths library (LanreFen.BlueFire.Core's IQuadraticSolver, called by
// the bounding-mesh decimation). MathNet.Numerics has no constrained quadratic program, so this is the dual active-set
// method (Goldfarb-Idnani) with each step's equality-constrained system solved by MathNet. It needs H positive
// definite on the space left free by the equality rows (lower bound = upper bound).
using System;
using System.Collections.Generic;
using System.Linq;
using LanreFen.BlueFire.Core.Interfaces;
using MathNet.Numerics.LinearAlgebra;
using Matrix = LanreFen.BlueFire.Core.Math.Matrix;

namespace BlueFireMath
{
    public class QuadraticProgramSolver : IQuadraticSolver
    {
        private const double FeasibilityTolerance = 1e-9;

        private class Constraint
        {
            public Vector<double> Normal;   // unit row a of a·x >= b (or = b)
            public double Bound;
            public bool IsEquality;
        }

        public bool SolveQuadraticProgram(double[] linearObjective, Matrix quadraticObjective, Matrix constraints,
                                          double[] constraintLowerBounds, double[] constraintUpperBounds,
                                          double[] variableLowerBounds, double[] variableUpperBounds,
                                          out double[] optimum, out double cost)
        {
            optimum = null;
            cost = double.PositiveInfinity;
            var n = linearObjective.Length;
            var h = MathServiceProvider.ToMathNet(quadraticObjective);
            var c = Vector<double>.Build.DenseOfArray(linearObjective);

            var all = new List<Constraint>();
            var rows = constraints?.RowCount ?? 0;
            for (var i = 0; i < rows; i++)
                AddBounds(all, Vector<double>.Build.Dense(n, j => constraints[i, j]), constraintLowerBounds[i], constraintUpperBounds[i]);
            for (var i = 0; i < n; i++)
                AddBounds(all, Vector<double>.Build.Dense(n, j => j == i ? 1.0 : 0.0), variableLowerBounds[i], variableUpperBounds[i]);

            // Start at the minimum under the equality rows alone, then add the most violated inequality each round.
            var active = all.Where(k => k.IsEquality).ToList();
            if (!SolveKkt(h, active, -c, active.Select(k => k.Bound), out var x, out var y)) return false;
            var multipliers = (-y).ToList();

            var hScale = Math.Max(h.Enumerate().Max(Math.Abs), double.Epsilon);
            for (var round = 0; round < 50 * (all.Count + n) + 100; round++)
            {
                Constraint violated = null;
                var worst = 0.0;
                foreach (var k in all.Where(k => !k.IsEquality && !active.Contains(k)))
                {
                    var slack = k.Normal * x - k.Bound;
                    if (slack < -FeasibilityTolerance * Math.Max(1, Math.Abs(k.Bound)) && slack < worst)
                    {
                        worst = slack;
                        violated = k;
                    }
                }

                if (violated == null)
                {
                    optimum = x.ToArray();
                    cost = 0.5 * (x * (h * x)) + c * x;
                    return true;
                }

                var added = 0.0;
                while (true)
                {
                    // z moves x along the active rows; r is how the active multipliers change per unit step.
                    if (!SolveKkt(h, active, violated.Normal, active.Select(k => 0.0), out var z, out var r)) return false;
                    var partial = double.PositiveInfinity;
                    var blocking = -1;
                    for (var i = 0; i < active.Count; i++)
                    {
                        if (active[i].IsEquality || r[i] <= 1e-14) continue;
                        var t = multipliers[i] / r[i];
                        if (t < partial)
                        {
                            partial = t;
                            blocking = i;
                        }
                    }

                    var curvature = z * violated.Normal;
                    var full = curvature > 1e-12 / hScale ? -(violated.Normal * x - violated.Bound) / curvature : double.PositiveInfinity;
                    var step = Math.Min(partial, full);
                    if (double.IsPositiveInfinity(step)) return false; // no feasible point

                    if (!double.IsPositiveInfinity(full)) x += step * z;
                    for (var i = 0; i < active.Count; i++) multipliers[i] -= step * r[i];
                    added += step;

                    if (step == full)
                    {
                        active.Add(violated);
                        multipliers.Add(added);
                        break;
                    }

                    active.RemoveAt(blocking);
                    multipliers.RemoveAt(blocking);
                }
            }

            return false;
        }

        private static void AddBounds(List<Constraint> all, Vector<double> row, double lower, double upper)
        {
            var norm = row.L2Norm();
            if (norm == 0) return;
            if (lower == upper)
            {
                all.Add(new Constraint { Normal = row / norm, Bound = lower / norm, IsEquality = true });
                return;
            }
            if (!double.IsInfinity(lower)) all.Add(new Constraint { Normal = row / norm, Bound = lower / norm });
            if (!double.IsInfinity(upper)) all.Add(new Constraint { Normal = -row / norm, Bound = -upper / norm });
        }

        /// <summary>
        /// Solves [H N; Nᵀ 0] [x; y] = [top; bottom], N holding the active rows as columns.
        /// </summary>
        private static bool SolveKkt(Matrix<double> h, List<Constraint> active, Vector<double> top, IEnumerable<double> bottom,
                                     out Vector<double> x, out Vector<double> y)
        {
            var n = h.RowCount;
            var m = active.Count;
            var kkt = Matrix<double>.Build.Dense(n + m, n + m);
            kkt.SetSubMatrix(0, 0, h);
            for (var i = 0; i < m; i++)
            {
                kkt.SetSubMatrix(0, n + i, active[i].Normal.ToColumnMatrix());
                kkt.SetSubMatrix(n + i, 0, active[i].Normal.ToRowMatrix());
            }

            var solution = kkt.Solve(Vector<double>.Build.DenseOfEnumerable(top.Concat(bottom)));
            x = solution.SubVector(0, n);
            y = solution.SubVector(n, m);
            return solution.All(v => !double.IsNaN(v) && !double.IsInfinity(v));
        }
    }
}
