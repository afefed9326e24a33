/*
 * Thresholds for fit statistics: RMS, average and maximum each warn at 0.5 and reach the error
 * level at 1.0.
 */
namespace BlueFire.Core.Data.Fitting
{
    public static class FitResultLimits
    {
        public const double RmsWarningLimit = 0.5;
        public const double RmsErrorLimit = 1.0;
        public const double AvgWarningLimit = 0.5;
        public const double AvgErrorLimit = 1.0;
        public const double MaxWarningLimit = 0.5;
        public const double MaxErrorLimit = 1.0;
    }
}
