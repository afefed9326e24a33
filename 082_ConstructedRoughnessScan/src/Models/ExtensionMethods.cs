/*
 * Extension helpers that snap a direction to a coordinate axis, build a fixed-decimals format
 * string and copy a string list into an observable collection.
 */
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.Linq;
using RoughnessClassLibrary;
using CytaVik.Toolkit.Features;
using CytaVik.Toolkit.MathTools;

namespace ConstructedRoughnessScan.Models
{
    public static class ExtensionMethods
    {
        public static Point3 GetClosestAxisVector(this Point3 vector)
        {
            double biggestComponent = Math.Max(Math.Abs(vector.I), Math.Abs(vector.J));
            biggestComponent = Math.Max(biggestComponent, Math.Abs(vector.K));

            // More than one component at the largest magnitude means no single axis dominates,
            // e.g. (0.6, -0.6, 0.1), and null is returned.
            if ((biggestComponent - Math.Abs(vector.I) < RoughnessMath.DoublePrecision ? 1 : 0)
                + (biggestComponent - Math.Abs(vector.J) < RoughnessMath.DoublePrecision ? 1 : 0)
                + (biggestComponent - Math.Abs(vector.K) < RoughnessMath.DoublePrecision ? 1 : 0) > 1)
                return null;

            // Dividing by the largest magnitude and truncating keeps only the dominant component
            // with its sign: (0.2, -0.9, 0.1) gives (0, -1, 0).
            return new Point3(((int)(vector.I / biggestComponent)), ((int)(vector.J / biggestComponent)), ((int)(vector.K / biggestComponent)));
        }

        public static string ToFormattedString(this double value, int digit, bool displayZero = false)
        {
            // The pattern grows one digit per decimal place: digit 3 gives "{0:0.000}" with
            // displayZero or "{0:0.###}" without, so 1.5 prints as "1.500" or "1.5" in the current
            // culture.
            string formatter = "{0:0.";

            for (int i = 0; i < digit; i++)
                formatter += displayZero ? "0" : "#";
            formatter += "}";
            return string.Format(formatter, value);
        }

        public static ObservableCollection<string> ToObservableStringCollection(this List<string> stringList)
        {
            ObservableCollection<string> observableStringList = new ObservableCollection<string>();
            // Items are added in list order; a null list throws on enumeration.
            foreach (string str in stringList)
            {
                observableStringList.Add(str);
            }

            return observableStringList;
        }
    }
}
