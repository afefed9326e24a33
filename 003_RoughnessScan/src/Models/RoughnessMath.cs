/*
 * Holds a shared numeric tolerance and stateless helpers that convert between inches and
 * millimetres and between degrees and radians.
 */
namespace RoughnessScan.Models
{
    public static class RoughnessMath
    {
        /// <summary>
        /// Shared tolerance of one millionth.
        /// </summary>
        public static double DoublePrecision = 1e-06;
    }

    public static class RoughnessConvert
    {
        public static double ConvertFromInchToMm(double value)
        {
            // One inch is exactly 25.4 millimetres.
            return value * 25.4;
        }
        public static double ConvertFromMmToInch(double value)
        {
            return value / 25.4;
        }
        public static double ConvertFromDegToRad(double angle)
        {
            // For example, 180 degrees gives π radians.
            return angle * System.Math.PI / 180.0;
        }
        public static double ConvertFromRadToDeg(double angle)
        {
            return angle * 180.0 / System.Math.PI;
        }
    }
}
