/*
 * Wraps a calibration routine identifier string in a value type with value equality. The attached
 * type converter turns strings into it, so string values can be converted into this type through
 * its TypeConverter.
 */
using System;
using System.ComponentModel;
using System.Globalization;

namespace Oreo.Schema.V1012
{
    [TypeConverter(typeof(CalibrationRoutineIdStringConverter))]
    public readonly struct CalibrationRoutineId
    {
        /// <summary>
        /// Holds a null Identifier, the same as default(CalibrationRoutineId).
        /// </summary>
        public static CalibrationRoutineId Empty = new CalibrationRoutineId();

        public readonly string Identifier;

        public CalibrationRoutineId(string identifier)
        {
            Identifier = identifier;
        }

        /// <summary>
        /// string.Equals is ordinal and accepts nulls, so two Empty values are equal.
        /// </summary>
        public bool Equals(CalibrationRoutineId other) => string.Equals(Identifier, other.Identifier);
        public static bool operator ==(CalibrationRoutineId lhs, CalibrationRoutineId rhs) => lhs.Equals(rhs);
        public static bool operator !=(CalibrationRoutineId lhs, CalibrationRoutineId rhs) => !lhs.Equals(rhs);
        public override bool Equals(object obj) => obj is CalibrationRoutineId axOther && Equals(axOther);
        /// <summary>
        /// A null Identifier hashes to 0, which keeps hashing consistent with Equals for Empty.
        /// </summary>
        public override int GetHashCode() => Identifier?.GetHashCode() ?? 0;
        /// <summary>
        /// Returns null for Empty.
        /// </summary>
        public override string ToString() => Identifier;
        
        internal class CalibrationRoutineIdStringConverter : TypeConverter
        {
            /// <summary>
            /// CanConvertFrom
            /// </summary>
            public override bool CanConvertFrom(ITypeDescriptorContext context, Type sourceType)
            {
                // Strings are accepted directly; other source types are left to the base
                // converter.
                return sourceType == typeof(string) || base.CanConvertFrom(context, sourceType);
            }

            /// <summary>
            /// ConvertFrom
            /// </summary>
            public override object ConvertFrom(ITypeDescriptorContext context, CultureInfo culture, object value)
            {
                // A null value maps to Empty. Any other non-string value fails the cast below with
                // InvalidCastException.
                if (value == null)
                {
                    return CalibrationRoutineId.Empty;
                }
                return new CalibrationRoutineId((string) value);
            }
        }
    }
}
