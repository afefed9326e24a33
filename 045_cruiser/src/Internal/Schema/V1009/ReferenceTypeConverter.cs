/*
 * The System.ComponentModel counterpart of RefConverter for a chosen T. Strings become T through
 * T's single-string constructor, and values become strings through the AsString property of their
 * runtime type. Other source and destination types are passed to the base TypeConverter.
 */
using System;
using System.ComponentModel;
using System.IO;
using System.Reflection;

using System.Globalization;

namespace Internal.Schema.V1009
{
    public class ReferenceTypeConverter<T> : TypeConverter
    {
        public override bool CanConvertFrom(ITypeDescriptorContext? context, Type sourceType)
        {
            return sourceType == typeof(string) || base.CanConvertFrom(context, sourceType);
        }

        public override bool CanConvertTo(ITypeDescriptorContext? context, Type? destinationType)
        {
            return destinationType == typeof(string) ||
                   base.CanConvertTo(context, destinationType);
        }

        public override object? ConvertFrom(ITypeDescriptorContext? context, CultureInfo? culture, object value)
        {
            if (value is string str)
            {
                // Looked up on every call; T must expose a public constructor that takes one
                // string.
                var ctor = typeof(T).GetConstructor(new[] { typeof(string) });
                if (ctor == null)
                {
                    throw new InvalidDataException("Type " + typeof(T).Name +
                                                   " does not have a constructor that takes a string");
                }

                // Exceptions thrown by the constructor come back wrapped in a
                // TargetInvocationException.
                return ctor.Invoke(new object?[] { str });
            }

            return base.ConvertFrom(context, culture, value);
        }

        public override object? ConvertTo(ITypeDescriptorContext? context, CultureInfo? culture, object value,
            Type? destinationType)
        {
            if (destinationType == typeof(string))
            {
                // Read from the value's runtime type rather than T, so any object with a public
                // AsString property works.
                var asStringProperty = value.GetType().GetProperty("AsString");
                if (asStringProperty == null)
                {
                    throw new InvalidDataException("Type " + value.GetType().Name +
                                                   " doesn't have an AsString property");
                }

                return asStringProperty.GetValue(value);
            }
            // The base class throws NotSupportedException for conversions it cannot handle.
            return base.ConvertTo(context, culture, value, destinationType);
        }
    }
}
