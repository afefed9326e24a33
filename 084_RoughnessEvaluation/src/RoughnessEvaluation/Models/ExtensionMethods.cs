/*
 * Small helpers that format doubles to fixed decimals, copy between lists and observable
 * collections, and compare doubles within a tolerance.
 */
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System;

namespace RoughnessEvaluation.Models
{
    /// <summary>
    /// extension methods
    /// </summary>
    public static class ExtensionMethods
    {
        public static string ToFormattedString(this double value, int decimalPlaces)
        {
            // With decimalPlaces 2, the format becomes "{0:F2}", so 3.14159 gives "3.14" in the
            // current culture.
            return string.Format("{0:F" + decimalPlaces + "}", value);
        }

        public static ObservableCollection<T> ToObservableCollection<T>(this IEnumerable<T> col)
        {
            return new ObservableCollection<T>(col);
        }
        public static List<T> ToList<T>(this ObservableCollection<T> col)
        {
            return new List<T>(col);
        }

        public static bool DoubleEqual(this double dA, double dB)
        {
            // 10E-12 equals 1e-11; smaller differences count as equal.
            return Math.Abs(dA - dB) < 10E-12;
        }
    }
}
