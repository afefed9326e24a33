using static System.Math;
using System;
using System.Collections.Generic;
using System.Linq;
using System.Runtime.CompilerServices;

namespace LanreFen.BlueFire.Core.Math
{
    /// <summary>
    ///     BfMath class - math extensions of ordinary math class
    /// </summary>
    public static class BfMath
    {
        #region constants
        /// <summary>
        /// Threshold used by IsMachineZero; it is far tighter than EqualityLimit, so values such as
        /// 1e-10 are UI-zero but not machine-zero.
        /// </summary>
        public const double MachineEpsilon = 1e-16;
        /// <summary>
        /// Shared tolerance for the two-argument Equals, IsZero, IsUiZero and all ordered
        /// comparisons below; changing it shifts every tolerant comparison at once.
        /// </summary>
        public const double EqualityLimit = 1e-6;
        /// <summary>
        /// Default tolerance of the vector parallel/perpendicular tests (as NormalVector's 1e-6).
        /// </summary>
        public const double Epsilon = EqualityLimit;
        /// <summary>
        /// A new vector is built on every access, so callers may modify the result without
        /// affecting later reads.
        /// </summary>
        public static NormalVector GravityNormal => new NormalVector(0.0, 0.0, -1.0);
        /// <summary>
        /// Expressed in millimetres per second squared, so lengths combined with it must be in
        /// millimetres.
        /// </summary>
        public const double Gravity = 9.81 * 1000.0; // mm/s^2
        /// <summary>
        /// Precomputed radian values of common angles; Rad180 equals PI and Rad360 equals 2*PI.
        /// </summary>
        public const double Rad1 = 1.0 * System.Math.PI / 180.0;
        public const double Rad5 = 5.0 * System.Math.PI / 180.0;
        public const double Rad10 = 10.0 * System.Math.PI / 180.0;
        public const double Rad15 = 15.0 * System.Math.PI / 180.0;
        public const double Rad20 = 20.0 * System.Math.PI / 180.0;
        public const double Rad30 = 30.0 * System.Math.PI / 180.0;
        public const double Rad40 = 40.0 * System.Math.PI / 180.0;
        public const double Rad45 = 45.0 * System.Math.PI / 180.0;
        public const double Rad60 = 60.0 * System.Math.PI / 180.0;
        public const double Rad75 = 75.0 * System.Math.PI / 180.0;
        public const double Rad80 = 80.0 * System.Math.PI / 180.0;
        public const double Rad90 = 90.0 * System.Math.PI / 180.0;
        public const double Rad135 = 135.0 * System.Math.PI / 180.0;
        public const double Rad180 =  180.0 * System.Math.PI / 180.0;
        public const double Rad225 = 225.0 * System.Math.PI / 180.0;
        public const double Rad270 = 270.0 * System.Math.PI / 180.0;
        public const double Rad315 = 315.0 * System.Math.PI / 180.0;
        public const double Rad360 = 360.0 * System.Math.PI / 180.0;

        /// <summary>
        /// Multiply degrees by this to get radians, for example 90 * D2RFactor = PI/2.
        /// </summary>
        public const double D2RFactor =   System.Math.PI / 180.0;
        public const double R2DFactor = 180.0 / System.Math.PI;
        #endregion
        /// <summary>
        /// Converts a double from radians to degrees
        /// </summary>
        /// <param name="a">in radians</param>
        /// <returns>in degrees</returns>
        [MethodImpl(MethodImplOptions.AggressiveInlining)]
        public static double R2D(double a) =>  a * R2DFactor;

        /// <summary>
        /// Converts a double from degrees to radians 
        /// </summary>
        /// <param name="a">in degrees</param>
        /// <returns>double in radians</returns>
        [MethodImpl(MethodImplOptions.AggressiveInlining)]
        public static double D2R(double a) =>  a * D2RFactor;

        /// <summary>
        /// Converts each element from degrees to radians into a new array and leaves the input
        /// unchanged; an empty call returns an empty array.
        /// </summary>
        [MethodImpl(MethodImplOptions.AggressiveInlining)]
        public static double[] D2RArray(params double[] array)
        {
            double[] res = new double[array.Length];
            for (int i = 0; i < array.Length; i++)  res[i] = array[i] * D2RFactor;
            return res;
        }

        /// <summary>
        /// restricts angles to a maximum value of 360 and a minimum of -360
        /// </summary>
        /// <param name="angle">in radians</param>
        /// <returns>angle in range -360° - 360°</returns>
        [MethodImpl(MethodImplOptions.AggressiveInlining)]
        public static double Quantize360(double angle)
        {
            // The loops only bring the magnitude down to at most 2*PI, and the sign is kept, so
            // 7.0 becomes about 0.717 and -7.0 becomes about -0.717. Exactly +2*PI or -2*PI is
            // returned unchanged, and very large inputs take one loop pass per turn.
            var result = angle;
            if (result < 0)
                while (result < -Rad360) result += Rad360;
            else
                while (result > Rad360) result -= Rad360;
            return result;
        }

        /// <summary>
        /// Maps an angle in radians into the range [-PI, PI]. For example 4.0 becomes 4.0 - 2*PI,
        /// about -2.283.
        /// </summary>
        [MethodImpl(MethodImplOptions.AggressiveInlining)]
        public static double Quantize180(double angle)
        {
            // Quantize360 runs first so that one correction of 2*PI is enough to reach the
            // half-open range.
            double a = Quantize360(angle);
            if (a > Rad180)
                a = -(Rad360 - a);
            else if (a < -Rad180)
                a = Rad360 + a;
            return a;
        }

        /// <summary>
        /// The test is strict, so a difference exactly equal to the tolerance counts as not equal.
        /// </summary>
        [MethodImpl(MethodImplOptions.AggressiveInlining)]
        public static bool Equals(double a, double b, double tolerance) => Abs(a - b) < tolerance;

        /// <summary>
        /// Tests if two doubles are element of the precision limit
        /// </summary>
        /// <param name="a">double a</param>
        /// <param name="b">double b</param>
        /// <returns>true if a is element of limit</returns>
        [MethodImpl(MethodImplOptions.AggressiveInlining)]
        public static bool Equals(double a, double b) => Abs(a - b) < EqualityLimit;

        /// <summary>
        /// Tests if a double is zero in precision limit
        /// </summary>
        /// <param name="a">double a</param>
        /// <returns>true if a is smaller than precision limit</returns>
        [MethodImpl(MethodImplOptions.AggressiveInlining)]
        public static bool IsZero(double a) => Abs(a) < EqualityLimit;

        /// <summary>
        /// Float overloads compare against the same double EqualityLimit after widening; this
        /// second one uses a float tolerance.
        /// </summary>
        [MethodImpl(MethodImplOptions.AggressiveInlining)]
        public static bool IsZero(double a, double tolerance) => Abs(a) < tolerance;

        [MethodImpl(MethodImplOptions.AggressiveInlining)]
        public static bool IsZero(float a) => Abs(a) < EqualityLimit;

        [MethodImpl(MethodImplOptions.AggressiveInlining)]
        public static bool IsZero(float a, float tolerance) => Abs(a) < tolerance;

        /// <summary>
        /// Tests if a double is zero in machine precision limit
        /// </summary>
        /// <param name="a">double a</param>
        /// <returns>true if a is smaller than machine precision limit</returns>
        [MethodImpl(MethodImplOptions.AggressiveInlining)]
        public static bool IsMachineZero(double a) => Abs(a) < MachineEpsilon;

        /// <summary>
        /// Tests if a double is zero in user interfaces precision limit
        /// </summary>
        /// <param name="a">double a</param>
        /// <returns>true if a is smaller than user interfaces precision limit</returns>
        [MethodImpl(MethodImplOptions.AggressiveInlining)]
        public static bool IsUiZero(double a) => Abs(a) < EqualityLimit;

        /// <summary>
        /// Tests if a double is bigger than zero (element - of the precision limit) 
        /// </summary>
        /// <param name="a">double a</param>
        /// <returns>true if a is bigger than zero (element - of the precision limit)</returns>
        [MethodImpl(MethodImplOptions.AggressiveInlining)]
        public static bool IsBiggerZero(double a) => a >= EqualityLimit;

        /// <summary>
        /// Tests if a double is bigger or element of [-EqualityLimit, ∞]
        /// </summary>
        /// <param name="a">double a</param>
        /// <returns>true if a is  bigger or element of [-EqualityLimit, ∞] </returns>
        [MethodImpl(MethodImplOptions.AggressiveInlining)]
        public static bool IsBiggerOrEqualZero(double a) => a > -EqualityLimit;

        /// <summary>
        /// Tests if a double is smaller than zero (- of the limit)
        /// </summary>
        /// <param name="a">double a</param>
        /// <returns>true if a is smaller than zero (- of the limit)</returns>
        [MethodImpl(MethodImplOptions.AggressiveInlining)]
        public static bool IsSmallerZero(double a) => a <= -EqualityLimit;

        /// <summary>
        /// Tests if a double is smaller or element of [-∞, EqualityLimit]
        /// </summary>
        /// <param name="a">double a</param>
        /// <returns>true if a is smaller or element of [-∞, EqualityLimit] </returns>
        [MethodImpl(MethodImplOptions.AggressiveInlining)]
        public static bool IsSmallerOrEqualZero(double a) => a < EqualityLimit;

        /// <summary>
        /// Tests if a double is smaller than double b
        /// </summary>
        /// <param name="a">double a</param>
        /// <param name="b">double b</param>
        /// <returns>true if a is lexically smaller than b in limit</returns>
        [MethodImpl(MethodImplOptions.AggressiveInlining)]
        public static bool Smaller(double a, double b) => (a - b) < -EqualityLimit; // if (a - b) < Limit resutl would be elementary false withhin the imit result false

        /// <summary>
        /// Tests if a double is smaller or equal than double b
        /// </summary>
        /// <param name="a">double a</param>
        /// <param name="b">double b</param>
        /// <returns>true if a is lexically smaller than b or element of limit</returns>
        [MethodImpl(MethodImplOptions.AggressiveInlining)]
        public static bool SmallerOrEqual(double a, double b) => (a - b) < EqualityLimit;

        /// <summary>
        /// Tests if a double is bigger than double b
        /// </summary>
        /// <param name="a">double a</param>
        /// <param name="b">double b</param>
        /// <returns>true if a is bigger than b in limit</returns>
        [MethodImpl(MethodImplOptions.AggressiveInlining)]
        public static bool Bigger(double a, double b) => (a - b) > EqualityLimit;

        /// <summary>
        /// Tests if a double is bigger or equal than doubleb 
        /// </summary>
        /// <param name="a">double a</param>
        /// <param name="b">double b</param>
        /// <returns>true if a ia bigger than b or elemaent of limit</returns>
        [MethodImpl(MethodImplOptions.AggressiveInlining)]
        public static bool BiggerOrEqual(double a, double b) => (a - b) > -EqualityLimit;  // if (a - b) > -Limit resutl would be elementary false withhin the limit result false

        /// <summary>
        /// Builds normalized sum of a and b and tests 
        /// if the length of the this vector is bigger than the limit
        /// </summary>
        /// <param name="a">a</param>
        /// <param name="b">b</param>
        /// <returns>1 for codirectorial and -1 for antidirectorial</returns>
        [MethodImpl(MethodImplOptions.AggressiveInlining)]
        public static int Sign(NormalVector a, NormalVector b) => IsZero((a + b).Length) ? -1 : 1;

        /// <summary>
        /// Mathematical sign function
        /// </summary>
        /// <param name="a">double a</param>
        /// <returns>sign of a</returns>
        [MethodImpl(MethodImplOptions.AggressiveInlining)]
        public static int Sign(double a) => System.Math.Sign(a);

        /// <summary>
        /// Mathematical cosine function
        /// </summary>
        /// <param name="a">double a</param>
        /// <returns>cos(a) of double a</returns>
        [MethodImpl(MethodImplOptions.AggressiveInlining)]
        public static double Cos(double a) => System.Math.Cos(a);

        /// <summary>
        /// Mathematical sine function
        /// </summary>
        /// <param name="a">double a</param>
        /// <returns>sin(a) of double a</returns>
        [MethodImpl(MethodImplOptions.AggressiveInlining)]
        public static double Sin(double a) => System.Math.Sin(a);


        /// <summary>
        /// Mathematical tan function
        /// </summary>
        /// <param name="a">double a</param>
        /// <returns>tan(a) of double a</returns>
        [MethodImpl(MethodImplOptions.AggressiveInlining)]
        public static double Tan(double a) => System.Math.Tan(a);

        /// <summary>
        /// double absolute value
        /// </summary>
        /// <param name="a">double a</param>
        /// <returns>|a| of double a</returns>
        [MethodImpl(MethodImplOptions.AggressiveInlining)]
        public static double Abs(double a) => System.Math.Abs(a);

        /// <summary>
        /// float absolute value
        /// </summary>
        /// <param name="a">float a</param>
        /// <returns>|a| of float a</returns>
        [MethodImpl(MethodImplOptions.AggressiveInlining)]
        public static float Abs(float a) => System.Math.Abs(a);

        /// <summary>
        /// Floor truncates toward negative infinity, not toward zero. With 2 decimals, 1.239 gives
        /// 1.23 and -1.231 gives -1.24. The result is not an absolute value.
        /// </summary>
        [MethodImpl(MethodImplOptions.AggressiveInlining)]
        public static double AbsQuantized(double a, int decimals)
        {
           double pow = System.Math.Pow(10, decimals);
           double temp = System.Math.Floor(a *  pow);
           return temp / pow; }

        /// <summary>
        /// Mathematical logarithm function
        /// </summary>
        /// <param name="a">double a</param>
        /// <returns>lg(a) of double a</returns>
        [MethodImpl(MethodImplOptions.AggressiveInlining)]
        public static double Log(double a) => System.Math.Log(a);

        /// <summary>
        /// Mathematical logarithm function
        /// </summary>
        /// <param name="a">double a</param>
        /// <param name="newBase">double newBase as new function base</param>
        /// <returns></returns>
        [MethodImpl(MethodImplOptions.AggressiveInlining)]
        public static double Log(double a, double newBase) => System.Math.Log(a, newBase);

        /// <summary>
        /// Mathematical power function
        /// </summary>
        /// <param name="x">double x as base</param>
        /// <param name="y">double y as exponent</param>
        /// <returns>x^y</returns>
        [MethodImpl(MethodImplOptions.AggressiveInlining)]
        public static double Pow(double x, double y) => System.Math.Pow(x, y);

        /// <summary>
        /// NaN gives 0 instead of propagating. Inputs slightly outside [-1, 1] from rounding are
        /// clamped, so 1.0000001 gives 0 rather than NaN.
        /// </summary>
        [MethodImpl(MethodImplOptions.AggressiveInlining)]
        public static double Acos(double x)
        {
            if (double.IsNaN(x)) return 0.0;
            if (x >1.0) x = 1.0;
            if (x <-1.0) x = -1.0;
            return System.Math.Acos(x);
        }

        /// <summary>
        /// Same clamping as Acos: NaN gives 0, and values beyond +/-1 map to +/-PI/2.
        /// </summary>
        [MethodImpl(MethodImplOptions.AggressiveInlining)]
        public static double Asin(double x)
        {
            if (double.IsNaN(x)) return 0.0;
            if (x > 1.0) x = 1.0;
            if (x < -1.0) x = -1.0;
            return System.Math.Asin(x);
        }

        [MethodImpl(MethodImplOptions.AggressiveInlining)]
        public static double Atan(double a) => System.Math.Atan(a);
        [MethodImpl(MethodImplOptions.AggressiveInlining)]
        public static double Atan2(double y, double x) => System.Math.Atan2(y, x);

        /// <summary>
        /// Linear Interpolation
        /// </summary>
        /// <param name="a">Interpolant a</param>
        /// <param name="b">Interpolant b</param>
        /// <param name="t">spline parameter t</param>
        /// <returns>a+(b-a)*t - t is constrained on [0-1]</returns>
        [MethodImpl(MethodImplOptions.AggressiveInlining)]
        public static double Lerp(double a, double b, double t)
        {
            // t is clamped to [0, 1], so the result always lies between a and b; Interpolate below
            // does not clamp and can extrapolate.
            if (t > 1.0) t = 1.0;
            if (t < 0.0) t = 0.0;
            return (a + ((b - a) * t));
        }

        /// <summary>
        /// Overwritten Math.Sqrt function
        /// </summary>
        /// <param name="a">double of sqrt</param>
        /// <returns>0 for negative doubles</returns>
        [MethodImpl(MethodImplOptions.AggressiveInlining)]
        public static double Sqrt(double a)
        {
            // Negative input returns 0 instead of NaN, which hides small negative rounding
            // results.
            if (a < 0) return 0.0;
            return System.Math.Sqrt(a);
        }

        /// <summary>
        /// Computes in double and narrows to float.
        /// </summary>
        [MethodImpl(MethodImplOptions.AggressiveInlining)]
        public static float Sqrt(float a)
        {
            if (a < 0) return 0.0f;
            return (float)System.Math.Sqrt(a);
        }

        /// <summary>
        /// Extended Math.Min function with doubles
        /// </summary>
        /// <param name="a">double a</param>
        /// <param name="b">double b</param>
        /// <returns>the minimum of double a and b</returns>
        [MethodImpl(MethodImplOptions.AggressiveInlining)]
        public static double Min(double a, double b) => System.Math.Min(a, b);

        /// <summary>
        /// Float and int overloads pass straight through to System.Math.
        /// </summary>
        [MethodImpl(MethodImplOptions.AggressiveInlining)]
        public static float Min(float a, float b) => System.Math.Min(a, b);

        [MethodImpl(MethodImplOptions.AggressiveInlining)]
        public static int Min(int a, int b) => System.Math.Min(a, b);

        /// <summary>
        /// Extended Math.Min function with three doubles
        /// </summary>
        /// <param name="a">double a</param>
        /// <param name="b">double b</param>
        /// <param name="c">double c</param>
        /// <returns>the minimum of double a, b and c</returns>
        [MethodImpl(MethodImplOptions.AggressiveInlining)]
        public static double Min(double a, double b, double c) => System.Math.Min(a, System.Math.Min(b, c));

        [MethodImpl(MethodImplOptions.AggressiveInlining)]
        public static float Min(float a, float b, float c) => System.Math.Min(a, System.Math.Min(b, c));

        [MethodImpl(MethodImplOptions.AggressiveInlining)]
        public static float Min(float a, float b, float c, float d) => System.Math.Min(System.Math.Min(a, System.Math.Min(b, c)), d);

        [MethodImpl(MethodImplOptions.AggressiveInlining)]
        public static double Min(double a, double b, double c, double d) => System.Math.Min(a, System.Math.Min(b, System.Math.Min(c, d)));

        [MethodImpl(MethodImplOptions.AggressiveInlining)]
        public static double Min(double a, double b, double c, double d, double e) => System.Math.Min(System.Math.Min(a, System.Math.Min(b, System.Math.Min(c, d))), e);


        /// <summary>
        /// Extended Math.Max function with doubles
        /// </summary>
        /// <param name="a">double a</param>
        /// <param name="b">double b</param>
        /// <returns>the maximum of double a and b</returns>
        [MethodImpl(MethodImplOptions.AggressiveInlining)]
        public static double Max(double a, double b) => System.Math.Max(a, b);

        [MethodImpl(MethodImplOptions.AggressiveInlining)]
        public static float Max(float a, float b) => System.Math.Max(a, b);

        /// <summary>
        /// Extended Math.Max function with four floats
        /// </summary>
        /// <param name="a">float a</param>
        /// <param name="b">float b</param>
        /// <param name="c">float c</param>
        /// <param name="d">float d</param>
        /// <returns>the maximum of the floats a, b, c and d</returns>
        [MethodImpl(MethodImplOptions.AggressiveInlining)]
        public static float Max(float a, float b, float c, float d) => System.Math.Max(System.Math.Max(a, System.Math.Max(b, c)), d);

        /// <summary>
        /// On ties the later index wins, for example (2, 2, 1) gives 1 and (3, 3, 3) gives 2.
        /// </summary>
        [MethodImpl(MethodImplOptions.AggressiveInlining)]
        public static int MaxIndex(float a, float b, float c)
        {
            if (a > b && a > c)
                return 0;
            if (b > c)
                return 1;

            return 2;
        }

        /// <summary>
        /// Extended Math.Max function with two ints
        /// </summary>
        /// <param name="a">int a</param>
        /// <param name="b">int b</param>
        /// <returns>the maximum of int a and b</returns>
        [MethodImpl(MethodImplOptions.AggressiveInlining)]
        public static int Max(int a, int b) => System.Math.Max(a, b);


        /// <summary>
        /// Extended Math.Max function with three doubles
        /// </summary>
        /// <param name="a">double a</param>
        /// <param name="b">double b</param>
        /// <param name="c">double c</param>
        /// <returns>the maximum of double a, b and c</returns>
        [MethodImpl(MethodImplOptions.AggressiveInlining)]
        public static double Max(double a, double b, double c) => System.Math.Max(a, System.Math.Max(b, c));

        [MethodImpl(MethodImplOptions.AggressiveInlining)]
        public static float Max(float a, float b, float c) => System.Math.Max(a, System.Math.Max(b, c));

        /// <summary>
        /// Extended Math.Max function with foud doubles
        /// </summary>
        /// <param name="a">double a</param>
        /// <param name="b">double b</param>
        /// <param name="c">double c</param>
        /// <param name="d">double d</param>
        /// <returns>the maximum of tdouble a, b, c and d</returns>
        [MethodImpl(MethodImplOptions.AggressiveInlining)]
        public static double Max(double a, double b, double c, double d) => System.Math.Max(a, System.Math.Max(b, System.Math.Max(c, d)));

        /// <summary>
        /// Extended Math.Round function
        /// </summary>
        /// <param name="a">double a</param>
        /// <param name="decimals">x decimal places</param>
        /// <returns>the round double of double a at x decimal places</returns>
        [MethodImpl(MethodImplOptions.AggressiveInlining)]
        public static double Round(double a, int decimals) => System.Math.Round(a, decimals);

        /// <summary>
        /// Snaps to the nearest multiple of value, for example (7.3, 0.5) gives 7.5.
        /// System.Math.Round uses banker's rounding, so 2.5 steps snap to even multiples.
        /// </summary>
        [MethodImpl(MethodImplOptions.AggressiveInlining)]
        public static double RoundToValue(double a, double value) => System.Math.Round(a / value) * value;
      
        /// <summary>
        /// Round Function
        /// </summary>
        /// <param name="a">double to round</param>
        /// <returns>rounded output</returns>
        [MethodImpl(MethodImplOptions.AggressiveInlining)]
        public static int RoundToInt(double a) => Convert.ToInt32(a);


        /// <summary>
        /// Generic interpolation function form point a to point b 
        /// </summary>
        /// <param name="a">interpolant a</param>
        /// <param name="b">interpolant b</param>
        /// <param name="t">spline parameter t</param>
        /// <returns>a+(b-a)*t</returns>
        [MethodImpl(MethodImplOptions.AggressiveInlining)]
        public static double Interpolate(double a, double b, double t) => a + ((b - a) * t);

        /// <summary>
        /// max integer function
        /// </summary>
        /// <param name="a">value of integer</param>
        /// <returns>ceiled integer function</returns>
        [MethodImpl(MethodImplOptions.AggressiveInlining)]
        public static int Ceiling(double a) => (int)System.Math.Ceiling(a);

        /// <summary>
        /// min integer function
        /// </summary>
        /// <param name="a">value of integer</param>
        /// <returns>floored integer function</returns>
        [MethodImpl(MethodImplOptions.AggressiveInlining)]
        public static int Floor(double a) => (int)System.Math.Floor(a);


        /// <summary>
        /// Calculation Root Mean Square Value
        /// 
        /// See: https://en.wikipedia.org/wiki/Root_mean_square
        /// 
        /// You will get this output if your data set makes 
        /// a straight line. This means the price difference 
        /// between each trading period is always the same. 
        /// 
        /// Basically, the standard deviation 
        /// and the root mean square is the same 
        /// if your data points make a straight line. 
        /// Otherwise the RMS is bigger than the SD.
        /// </summary>
        /// <param name="vec">prototype normalVector</param>
        /// <returns>RMS</returns>
        [MethodImpl(MethodImplOptions.AggressiveInlining)]
        public static double Rms(this IEnumerable<Vector> vec)
        {
            // Divides by n; an empty input gives 0.
            var points = vec.ToArray();
            var res = Sqrt(points.Select(o => o.Length * o.Length).Sum() / Max(points.Length, 1));
            return res;
        }


        /// <summary>
        /// Calculation Root Mean Square Value
        /// 
        /// See: https://en.wikipedia.org/wiki/Root_mean_square
        /// 
        /// You will get this output if your data set makes 
        /// a straight line. This means the price difference 
        /// between each trading period is always the same. 
        /// 
        /// Basically, the standard deviation 
        /// and the root mean square is the same 
        /// if your data points make a straight line. 
        /// Otherwise the RMS is bigger than the SD.
        /// </summary>
        /// <param name="vec">prototype normalVector</param>
        /// <returns>RMS</returns>
        [MethodImpl(MethodImplOptions.AggressiveInlining)]
        public static double Rms(this IEnumerable<Point> vec)
        {
            // Uses the same n divisor and empty-input behaviour as the Vector overload.
            var points = vec.ToArray();
            var res = Sqrt(points.Select(o => o.Length * o.Length).Sum() / Max(points.Length, 1));
            return res;
        }

        /// <summary>
        /// Returns the first position of the largest value. Empty input throws from Max.
        /// </summary>
        [MethodImpl(MethodImplOptions.AggressiveInlining)]
        public static int MaxIndex(this IEnumerable<double> array)
        {
            var list = array.ToList();
            var maxValue = list.Max();
            return list.IndexOf(maxValue);
        }

        /// <summary>
        /// Returns the first position of the smallest value. Empty input throws from Min.
        /// </summary>
        [MethodImpl(MethodImplOptions.AggressiveInlining)]
        public static int MinIndex(this IEnumerable<double> array)
        {
            var list = array.ToList();
            var result = list.ToList().IndexOf(list.Min());
            return result;
        }

        /// <summary>
        /// Calculation Root Mean Square Value
        /// 
        /// See: https://en.wikipedia.org/wiki/Root_mean_square
        /// 
        /// You will get this output if your data set makes 
        /// a straight line. This means the price difference 
        /// between each trading period is always the same. 
        /// 
        /// Basically, the standard deviation 
        /// and the root mean square is the same 
        /// if your data points make a straight line. 
        /// Otherwise the RMS is bigger than the SD.
        /// </summary>
        /// <param name="val">list of double</param>
        /// <returns>RMS</returns>
        [MethodImpl(MethodImplOptions.AggressiveInlining)]
        public static double Rms(this IEnumerable<double> val)
        {
            // The n divisor means [3, 4] gives sqrt(25 / 2), about 3.536.
            var array = val.ToArray();
            var res = Sqrt(array.Select(o => o * o).Sum() / Max(array.Length, 1));
            return res;
        }

        /// <summary>
        /// Largest magnitude, so [-5, 3] gives 5. Empty input throws.
        /// </summary>
        [MethodImpl(MethodImplOptions.AggressiveInlining)]
        public static double AbsMax(this IEnumerable<double> val)
        {
            return val.Select(Abs).Max();
        }

        /// <summary>
        /// Calculates the standard deviation 
        /// of a vector Point in 3D
        /// </summary>
        /// <param name="vec">list of vectors</param>
        /// <returns>standard deviation</returns>
        [MethodImpl(MethodImplOptions.AggressiveInlining)]
        public static double StdDev(this IEnumerable<Vector> vec)
        {
            // The average is recomputed for every element, so the cost is quadratic in the count.
            // The n - 1 divisor gives the sample deviation.
            var enumerable = vec.ToArray();
            var res = Sqrt(enumerable.Select(o => o - enumerable.Average()).Select(o => o.Length * o.Length).Sum() / (enumerable.Length - 1));
            return res;
        }

        /// <summary>
        /// Calculates the standard deviation 
        /// of a vector Point in 3D
        /// </summary>
        /// <param name="vec">list of points</param>
        /// <returns>standard deviation</returns>
        [MethodImpl(MethodImplOptions.AggressiveInlining)]
        public static double StdDev(this IEnumerable<Point> vec)
        {
            // Same quadratic average recomputation and n - 1 divisor as the Vector overload.
            var enumerable = vec.ToArray();
            var res = Sqrt(enumerable.Select(o => o - enumerable.Average()).Select(o => o.Length * o.Length).Sum() / (enumerable.Length - 1));
            return res;
        }

        /// <summary>
        /// Calculates the standard deviation 
        /// of a list of doubles
        /// </summary>
        /// <param name="vec">list of doubles</param>
        /// <returns>standard deviation</returns>
        [MethodImpl(MethodImplOptions.AggressiveInlining)]
        public static double StdDev(this IEnumerable<double> vec)
        {
            // For [1, 3], mean 2, the result is sqrt((1 + 1) / 1), about 1.414.
            var enumerable = vec.ToArray();
            var res = Sqrt(enumerable.Select(o => o - enumerable.Average()).Select(o => o * o).Sum() / (enumerable.Length - 1));
            return res;
        }

        /// <summary>
        /// Calculate the mean value
        /// of a vector 
        /// </summary>
        /// <param name="vec">collection of vector</param>
        /// <returns>mean or average value</returns>
        [MethodImpl(MethodImplOptions.AggressiveInlining)]
        public static Vector Average(this IEnumerable<Vector> vec)
        {
            // Aggregate throws on an empty input.
            var vectors = vec.ToArray();
            return vectors.Aggregate((v1, v2) => v1 + v2) / vectors.Length;
        }

        /// <summary>
        /// Clculate the mean value
        /// of a vector 
        /// </summary>
        /// <param name="vec">collectionm of points</param>
        /// <returns>mean or average value</returns>
        [MethodImpl(MethodImplOptions.AggressiveInlining)]
        public static Point Average(this IEnumerable<Point> vec)
        {
            var points = vec.ToArray();
            // Points are summed by adding each next point as a vector to the running point. Empty
            // input throws from Aggregate.
            return points.Aggregate((v1, v2) => v1 + v2.ToVector()) / points.Length;
        }

        /// <summary>
        /// Mean Euclidean distance from toThis; empty input throws from Average.
        /// </summary>
        [MethodImpl(MethodImplOptions.AggressiveInlining)]
        public static double AverageDistanceTo(this IEnumerable<Point> vec, Point toThis)
        {
            return vec.Select(toThis.DistanceToPoint).Average();
        }

        /// <summary>
        /// Distances are returned in input order.
        /// </summary>
        [MethodImpl(MethodImplOptions.AggressiveInlining)]
        public static List<double> DistanceTo(this IEnumerable<Point> vec, Point toThis)
        {
            return vec.Select(toThis.DistanceToPoint).ToList();
        }

        /// <summary>
        /// Swaps list of vectors
        /// https://en.wikipedia.org/wiki/Swap_(computer_programming)
        /// </summary>
        /// <param name="list">vector</param>
        /// <param name="firstIndex">first index</param>
        /// <param name="secondIndex">second index</param>  
        [MethodImpl(MethodImplOptions.AggressiveInlining)]
        public static void Swap(this List<Vector> list, int firstIndex, int secondIndex)
        {
            // Indices must be valid for the list, or the indexer throws.
            var temp = list[firstIndex];
            list[firstIndex] = list[secondIndex];
            list[secondIndex] = temp;
        }

        [MethodImpl(MethodImplOptions.AggressiveInlining)]
        public static void Swap(this List<Point> list, int firstIndex, int secondIndex)
        {
            var temp = list[firstIndex];
            list[firstIndex] = list[secondIndex];
            list[secondIndex] = temp;
        }
    }
}
