namespace RalraNor.PcdmisAutomationHelper.ClassLibrary
{
    /// <summary>
    /// Tolerances for comparing the values of commands.
    /// </summary>
    public static class MathHelper
    {
        /// <summary>
        /// Two lengths in millimetres are the same when they differ by no more than the fifth decimal.
        /// </summary>
        public const double MILLIMETER_FIVE_DIGITS = 0.00001;
    }
}
