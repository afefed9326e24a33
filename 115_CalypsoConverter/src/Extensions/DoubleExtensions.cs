/*
 * Converts millimetre values to inches by dividing by 25.4, keeping null as null for nullable
 * input, and can flip a value's sign.
 */
namespace CalypsoConverter.Extensions
{
    public static class DoubleExtensions
    {
        public static double MMToInch(this double db)
        {
            return db / 25.4;
        }
        public static double? MMToInch(this double? db)
        {
            if (!db.HasValue)
                return null;
            return db / 25.4;
        }

        /// <summary>
        /// Example: 2.5 with showNegative true gives -2.5.
        /// </summary>
        public static double ToShowNegative(this double value, bool showNegative)
        {
            if (!showNegative)
            {
                return value;
            }
            return -1 * value;
        }

    }
}
