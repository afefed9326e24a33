using System.Globalization;

namespace SizeCommandViewControl.Helpers
{
    using System;


    public static class Extensions
    {
        #region Methods
        /// <summary>
        /// Method to Check the Object is convertable to double or not .
        /// </summary>
        /// <param name="val">object Data member</param>
        /// <returns>True if Object is double else False</returns>
        public static bool IsDouble(this object val)
        {
            // Uses the invariant culture, so '.' is always the decimal point whatever the user's
            // locale.
            bool l_SuccessConvert = false;
            try
            {
                // A null object converts to 0, so IsDouble(null) is true.
                Convert.ToDouble(val, CultureInfo.InvariantCulture);
                l_SuccessConvert = true;
            }
            catch (Exception)
            {

                l_SuccessConvert = false;
            }
            return (l_SuccessConvert);
        }
        /// <summary>
        /// Returns 0 for null or unparsable text, so a 0 result cannot be told apart from bad
        /// input.
        /// </summary>
        public static double ToDouble(this string val)
        {
            try
            {
                return Convert.ToDouble(val, CultureInfo.InvariantCulture);
            }
            catch (Exception)
            {
                return default(double);
            }

        }
        #endregion
    }
}
