/*
 * Converts millimetres to inches by dividing by 25.4; 50.8 gives 2.
 */
namespace SurfaceScan.Services
{
    public class MathService
    {
        public static double ConvertFromMmToInch(double value)
        {
            return value /= 25.4;
        }
    }
}
