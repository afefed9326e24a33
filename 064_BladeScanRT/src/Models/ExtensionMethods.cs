/*
 * Helpers that format doubles with a set number of decimals and copy blade sections into and out
 * of an ObservableCollection for binding.
 */
namespace BladeScanRT.Models
{
    using System.Collections.ObjectModel;
    using CytaVik.CustomCommands.Blade;

    public static class ExtensionMethods
    {
        public static string ToFormattedString(this double value, int digit, bool displayZero = false)
        {
            // Builds a format string such as "{0:0.00}" for digit 2 with displayZero, or
            // "{0:0.##}" without it, which drops trailing zeros.
            string retVal = "{0:0.";

            for (int i = 0; i < digit; i++)
            {
                retVal += (displayZero == true) ? "0" : "#";
            }

            retVal += "}";

            return string.Format(retVal, value);
        }

        public static ObservableCollection<BladeSection> ToObservableCollection(this BladeSections bladeSections)
        {
            var retVal = new ObservableCollection<BladeSection>();
            for (int i = 0; i < bladeSections.Count; i++)
            {
                // Each section is added as a clone, not as the original object.
                retVal.Add((BladeSection)(object)bladeSections[i].Clone());
            }
            return retVal;
        }

        public static void fromObservableCollection(this BladeSections bladeSections, ObservableCollection<BladeSection> sectionList)
        {
            // Replaces all contents and adds the collection's own objects, not copies.
            bladeSections.Clear();
            foreach (var section in sectionList)
            {
                bladeSections.Add(section);
            }
        }
    }
}
