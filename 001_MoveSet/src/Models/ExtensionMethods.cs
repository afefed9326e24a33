/*
 * Extension helpers for formatting a double with a chosen number of decimals, and for copying a
 * sequence into an ObservableCollection or a List.
 */
namespace MoveSet.Models
{
    using System.Collections.Generic;
    using System.Collections.ObjectModel;

    public static class ExtensionMethods
    {
        public static string ToFormattedString(this double value, int digit, bool displayZero = false)
        {
            string format = "{0:0.";

            // Adds one place per digit. With digit 3 the format is "{0:0.###}", so 2.5 gives
            // "2.5"; with displayZero it is "{0:0.000}", giving "2.500".
            for (int i = 0; i < digit; i++)
            {
                format += displayZero ? "0" : "#";
            }

            format += "}";

            return string.Format(format, value);
        }

        public static ObservableCollection<T> ToObservableCollection<T>(this IEnumerable<T> col)
        {
            return new ObservableCollection<T>(col);
        }

        public static List<T> ToList<T>(this ObservableCollection<T> col)
        {
            return new List<T>(col);
        }
    }
}
