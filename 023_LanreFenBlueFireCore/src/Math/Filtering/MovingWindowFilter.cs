/*
 * Slides a fixed-length weighted window across a signal of doubles or Points and produces one
 * output per input sample. Each Process overload copies the input, pads both ends through
 * HandleBoundaries so the window fits at the edges, and then applies ApplyWindow at every original
 * index. The overloads that take h and ld multiply each result by ld!/h^ld. The Point path weights
 * whole vectors and returns the length of each summed vector. Window half-widths and coefficients
 * are fixed at construction.
 */
using System;
using System.Collections.Generic;
using System.Linq;

namespace LanreFen.BlueFire.Core.Math.Filtering
{
    public sealed class MovingWindowFilter
    {
        private readonly GenericVector _coefficients;
        private readonly int _nL = 2;
        private readonly int _nR = 2;
        private readonly int _nP = 5;

        /// <summary>
        /// Recursive lambda: 0 and 1 give 1, 4 gives 24, and any negative input gives -1.
        /// </summary>
        private static readonly Func<int, int> Factorial = x => x < 0 ? -1 : (x == 1 || x == 0) ? 1 : x * Factorial(x - 1);

        public MovingWindowFilter(int nL, int nR, GenericVector coefficents)
        {
            _nL = nL;
            _nR = nR;
            // Window length is left + right + 1, so nL = 2 and nR = 3 require exactly 6
            // coefficients.
            _nP = _nL + _nR + 1;

            if (_nL < 1 || _nR < 1)
                throw new ArgumentException("Window Size must be >= 3");

            if (coefficents == null || coefficents.Count != _nP)
                throw new ArgumentException("Number of coeff missmatch");

            _coefficients = coefficents;
        }

        public MovingWindowFilter(int nP, GenericVector coefficents)
        {
            // An odd count is rounded down to even and the window is that count plus one. So nP of
            // 4 or 5 both give nL = nR = 2 and a 5-point window, and nP below 2 throws.
            if (nP % 2 != 0) nP--;
            _nL = nP / 2;
            _nR = nP / 2;
            _nP = nP + 1;

            if (_nL < 1 || _nR < 1)
                throw new ArgumentException("Window Size must be >= 3");

            if (coefficents == null || coefficents.Count != _nP)
                throw new ArgumentException("Number of coeff missmatch");

            _coefficients = coefficents;
        }


        public MovingWindowFilter(int nP)
        {
            if (nP % 2 != 0) nP--;
            _nL = nP / 2;
            _nR = nP / 2;
            _nP = nP + 1;

            if (_nL < 1 || _nR < 1)
                throw new ArgumentException("Window Size must be >= 3");

            // Unit weights make the output the plain sum of the window, not its mean. A constant
            // signal of 3 with a 5-point window gives 15 away from the edges.
            _coefficients = new GenericVector(_nP);
            for (var i = 0; i < _nP; i++)
            {
                _coefficients[i] = 1;
            }
        }

        public List<double> Process(List<double> signal, BoundaryOption option = BoundaryOption.PadWithZeros)
        {
            var size = signal.Count;
            // Working on a copy keeps the padding out of the caller's list.
            var data = new List<double>(signal);

            HandleBoundaries(data, option);

            var processed = new List<double>(size);
            for (var i = 0; i < size; i++)
            {
                processed.Add(ApplyWindow(data, i));
            }
            return processed;
        }

        public List<double> Process(List<double> signal, double h, int ld, BoundaryOption option = BoundaryOption.PadWithZeros)
        {
            var size = signal.Count;
            var data = new List<double>(signal);

            HandleBoundaries(data, option);

            var processed = new List<double>(size);
            // With ld = 0 the scale is 0!/h^0 = 1; with ld = 1 and h = 0.01 it is 100.
            var scale = Factorial(ld) / BfMath.Pow(h, ld);
            for (var i = 0; i < size; i++)
            {
                processed.Add(scale * ApplyWindow(data, i));
            }
            return processed;
        }

        public List<double> Process(IEnumerable<double> signal, double h, int ld, BoundaryOption option = BoundaryOption.PadWithZeros)
        {
            return Process(signal.ToList(), h, ld, option);
        }

        public List<double> Process(List<Point> signal, double h, int ld, BoundaryOption option = BoundaryOption.PadWithZeros)
        {
            var size = signal.Count;
            var data = new List<Point>(signal);

            HandleBoundaries(data, option);

            var processed = new List<double>(size);
            var scale = Factorial(ld) / BfMath.Pow(h, ld);
            for (var i = 0; i < size; i++)
            {
                processed.Add(scale * ApplyWindow(data, i).Length);
            }
            return processed;
        }

        public List<double> Process(IEnumerable<Point> signal, double h, int ld, BoundaryOption option = BoundaryOption.PadWithZeros)
        {
            return Process(signal.ToList(), h, ld, option);
        }

        /// <summary>
        /// The data carries nL padding samples in front, so padded index idx + i is original sample
        /// idx - nL + i. Coefficient 0 therefore weights the leftmost neighbour and coefficient nL
        /// weights the sample itself, and the padding on both sides keeps idx + nP - 1 in range.
        /// </summary>
        private double ApplyWindow(IReadOnlyList<double> data, int idx)
        {
            var ret = 0d;
            for (var i = 0; i < _nP; i++)
            {
                ret += data[idx + i] * _coefficients[i];
            }

            return ret;
        }

        private Point ApplyWindow(IReadOnlyList<Point> data, int idx)
        {
            var ret = Point.Zero;
            for (var i = 0; i < _nP; i++)
            {
                // The running total is turned back into a Point on each step, so it stays a Point.
                ret = (data[idx + i] * _coefficients[i] + ret).ToPoint();
            }

            return ret;
        }

        private void HandleBoundaries(List<double> originalData, BoundaryOption option)
        {
            // Zero padding inserts nL default values in front and nR behind; any other option
            // falls through to mirroring.
            if (option == BoundaryOption.PadWithZeros)
            {
                var l = new double[_nL];
                var r = new double[_nR];
                originalData.InsertRange(0, l);
                originalData.AddRange(r);
                return;
            }

            // Mirroring needs at least max(nL, nR) samples to copy from each end.
            if (originalData.Count < BfMath.Max(_nL, _nR))
                throw new IndexOutOfRangeException("Not enough signal for mirroring available");
            
            // The edge sample itself is repeated: for data a, b, c with nL = 2 the front becomes
            // b, a, a, b, c.
            var rangeL = originalData.GetRange(0, _nL);
            rangeL.Reverse();
            // The right mirror takes the last nR samples, matching the left side.
            var rangeR = originalData.GetRange(originalData.Count - _nR, _nR);
            rangeR.Reverse();

            originalData.InsertRange(0, rangeL);
            originalData.AddRange(rangeR);
        }

        private void HandleBoundaries(List<Point> originalData, BoundaryOption option)
        {
            // Same padding rules as the double version; zero padding here inserts default Point
            // entries.
            if (option == BoundaryOption.PadWithZeros)
            {
                var l = new Point[_nL];
                var r = new Point[_nR];
                originalData.InsertRange(0, l);
                originalData.AddRange(r);
                return;
            }

            if (originalData.Count < BfMath.Max(_nL, _nR))
                throw new IndexOutOfRangeException("Not enough signal for mirroring available");
            
            var rangeL = originalData.GetRange(0, _nL);
            rangeL.Reverse();
            var rangeR = originalData.GetRange(originalData.Count - _nR, _nR);
            rangeR.Reverse();

            originalData.InsertRange(0, rangeL);
            originalData.AddRange(rangeR);
        }
    }
}
