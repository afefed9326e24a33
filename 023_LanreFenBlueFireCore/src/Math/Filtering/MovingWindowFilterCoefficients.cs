using System;
using LanreFen.BlueFire.Core.Interfaces;

namespace LanreFen.BlueFire.Core.Math.Filtering
{
    public class MovingWindowFilterCoefficients
    {
        private readonly IMathServiceProvider _mathService;

        public MovingWindowFilterCoefficients(IMathServiceProvider mathServic)
        {
            _mathService = mathServic;
        }

        /// <summary>
        /// Fitting n-neighborhood of data to m-th degree polynomial, weigthed with 1
        /// return factors for the derivative of order ld
        /// </summary>
        /// <PARAM name="Np"> numbers of the points in the window around the current point</PARAM>
        /// <PARAM name="Ld"> order of derivative</PARAM>
        /// <PARAM name="M"> degree of polynomial </PARAM>
        /// <RETURNS> factors for the derivative </RETURNS>
        public GenericVector SavitzkyGoaly(int np, int ld, int m)
        {
            // Odd window sizes are lowered to even, matching the one-count constructors of
            // MovingWindowFilter.
            if (np % 2 != 0) np--;
            return SavitzkyGoaly(np / 2, np / 2, ld, m);
        }

        /// <summary>
        /// Fitting n-neighborhood of data to m-th degree polynomial, weigthed with 1
        /// return factors for the derivative of order ld
        /// </summary>
        /// <PARAM name="Nl"> numbers of the points to the left from current point</PARAM>
        /// <PARAM name="Nr"> numbers of the points to the right from current point </PARAM>          
        /// <PARAM name="Ld"> order of derivative</PARAM>
        /// <PARAM name="M"> degree of polynomial </PARAM>
        /// <RETURNS> factors for the derivative </RETURNS>
        public GenericVector SavitzkyGoaly(int nl, int nr, int ld, int m)
        {
            int i, ipj, j, kk;
            var np = nr + nl + 1;

            
            // The window needs at least m+1 points to fit an m-th degree polynomial, and ld above
            // m has no nonzero coefficient.
            if (np < nl + nr + 1 || nl < 0 || nr < 0 || ld > m || nl + nr < m)
            {
                throw new ArgumentException("bad args in savgol");
            }

            double sum;
            Matrix a = new Matrix(m + 1, m + 1);
            GenericVector b = new GenericVector(m + 1);
            GenericVector c = new GenericVector(np);

            // Fills the normal-equation matrix: entry (r,c) is the sum of j^(r+c) over offsets
            // -nl..nr, with 0^0 counted as 1 through the start value.
            for (ipj = 0; ipj <= (m << 1); ipj++)
            {
                sum = ipj != 0 ? 0.0 : 1.0;
                
                for (j = 1; j <= nr; j++)
                    sum += BfMath.Pow(j,ipj);

                for (j = 1; j <= nl; j++)
                    sum += BfMath.Pow(-j, ipj);

                // Entries on each anti-diagonal share one power sum, so one sum fills every cell
                // with row+column equal to ipj.
                kk = BfMath.Min(ipj, 2 * m - ipj);
                for (var jvv = -kk; jvv <= kk; jvv += 2)
                    a[(ipj + jvv) >> 1, (ipj - jvv) >> 1] = sum;
            }

            ILuDecomposition lu = _mathService.GetLuDecomposition(a);

            for (i = 0; i <= m; ++i) b[i] = 0.0;
            // Solving against the unit vector at ld gives the row of the inverse that yields the
            // ld-th polynomial coefficient.
            b[ld] = 1.0;

            GenericVector cc = lu.Solve(b);
            for (kk = 0; kk < np; kk++) c[kk] = 0.0;

            // Each weight is that row evaluated as a polynomial at offset j, stored at j+nl so
            // index 0 is the leftmost point.
            for (j = -nl; j <= nr; j++)
            {
                sum = cc[0];
                var fac = 1.0;
                for (var k = 0; k < m; k++) sum += cc[k + 1] * (fac *= j);
                c[j + nl] = sum;
            }
            return c;
        }

        /// <summary>
        /// Fitting n-neighborhood of data to 0-nd degree polynomial 
        /// return weigths all equal to 1/np
        /// </summary>
        /// <PARAM name="Np"> numbers of the points in the window around the current point</PARAM>
        /// <returns></returns>
        public GenericVector Average(int np)
        {
            if (np % 2 != 0) np--;
            return Average(np / 2, np / 2);
        }

        /// <summary>
        /// Fitting n-neighborhood of data to 0-nd degree polynomial 
        /// return weigths all equal to 1/np
        /// </summary>
        /// <PARAM name="Nl"> numbers of the points to the left from current point</PARAM>
        /// <PARAM name="Nr"> numbers of the points to the right from current point </PARAM>          
        /// <returns></returns>
        public GenericVector Average(int nl, int nr)
        {
            // Weights sum to 1; nl 2 and nr 2 give five weights of 0.2.
            var np = nl + nr + 1;
            GenericVector c = new GenericVector(np);

            for (var i = 0; i < np; ++i)
                c[i] = 1.0 / np;

            return c;
        }
    }
}
