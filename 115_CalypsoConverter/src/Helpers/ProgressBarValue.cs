/*
 * Holds overall progress-bar percentages for conversion stages on a 0 to 100 scale. The fields are
 * public and not readonly, so any code can change them.
 */
namespace CalypsoConverter.Helpers
{
    public static class ProgressBarValue
    {
        public static double preparingToConvertDone = 5;
        public static double readingInspectionOneThird = 8;
        public static double readingInspectionTwoThirds = 12;
        public static double readingInspectionDone = 15;
        public static double creatingTipsStart = 15;
        public static double creatingTipsScale = 5;
        /// <summary>
        /// Evaluated once at type initialisation: 15 + 5 = 20.
        /// </summary>
        public static double creatingRoutineStart = creatingTipsStart + creatingTipsScale;
        public static double createFeaturesScale = 35;
        public static double createDimensionsScale = 35;
        public static double creatingRoutineDone = 95;
        public static double hundredPercent = 100;

        public static double halfDone = 50;
    }
}
