// Stand-in for the measuring host's ManagedUtilities.StringUtility (not in the code base): the value checks and the
// date format that TraceFieldView's trace field dialogs call, written from their callers and messages.
using System;
using System.Globalization;
using System.Linq;

namespace ManagedUtilities
{
    public static class StringUtility
    {
        /// <summary>
        /// Date and time as a trace value carries it (Q-DAS style).
        /// </summary>
        public static string dateFormat = "dd.MM.yyyy/HH:mm:ss";

        // Characters a Windows file name may not hold (the host runs on Windows, whatever this machine allows).
        private static readonly char[] invalidFileNameChars = "<>:\"/\\|?*".ToCharArray();

        /// <summary>
        /// An integer from 0 to SByte.MaxValue (a 3-digit Q-DAS field).
        /// </summary>
        public static bool isI3(string value) => isIntegerBetween(value, 0, sbyte.MaxValue);

        /// <summary>
        /// An integer from 0 to Int16.MaxValue (a 5-digit Q-DAS field).
        /// </summary>
        public static bool isI5(string value) => isIntegerBetween(value, 0, short.MaxValue);

        /// <summary>
        /// An integer from 0 to Int32.MaxValue (a 10-digit Q-DAS field).
        /// </summary>
        public static bool isI10(string value) => isIntegerBetween(value, 0, int.MaxValue);

        /// <summary>
        /// An Int32.
        /// </summary>
        public static bool isInteger(string value) =>
            int.TryParse(value, NumberStyles.Integer, CultureInfo.InvariantCulture, out _);

        /// <summary>
        /// A floating-point number with a decimal point.
        /// </summary>
        public static bool isFloat(string value) =>
            double.TryParse(value, NumberStyles.Float, CultureInfo.InvariantCulture, out _);

        /// <summary>
        /// A date and time in <see cref="dateFormat"/>.
        /// </summary>
        public static bool isDateTime(string value) =>
            DateTime.TryParseExact(value, dateFormat, CultureInfo.InvariantCulture, DateTimeStyles.None, out _);

        /// <summary>
        /// Letters, digits and spaces only.
        /// </summary>
        public static bool isAlphaNumeric(string value) =>
            value != null && value.All(c => char.IsLetterOrDigit(c) || c == ' ');

        /// <summary>
        /// Any printable text: no control characters (the separators of a Q-DAS file are control characters).
        /// </summary>
        public static bool isSpecialCoding(string value) =>
            value != null && !value.Any(char.IsControl);

        /// <summary>
        /// A Windows file name: not empty, no reserved or control characters, not ending in a dot or space.
        /// </summary>
        public static bool isValidFileName(string value) =>
            !string.IsNullOrWhiteSpace(value)
            && value.IndexOfAny(invalidFileNameChars) < 0
            && !value.Any(char.IsControl)
            && !value.EndsWith(".") && !value.EndsWith(" ");

        private static bool isIntegerBetween(string value, long min, long max) =>
            long.TryParse(value, NumberStyles.Integer, CultureInfo.InvariantCulture, out long number) && number >= min && number <= max;
    }
}
