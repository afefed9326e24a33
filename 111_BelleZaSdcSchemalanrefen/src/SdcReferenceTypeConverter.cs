using System;
using System.ComponentModel;
using System.Globalization;
using System.Reflection;

namespace BelleZa.SdcSchema.lanrefen;

/// <summary>
///     Converter used when Json.NET serializes object. It converts Ref objects to Id string of SDC entities and when
///     deserializing, converts a string to a Ref object with a specified Id
/// </summary>
public class SdcReferenceTypeConverter<T> : TypeConverter
{
    /// <inheritdoc />
    public override bool CanConvertFrom(ITypeDescriptorContext? context, Type? sourceType)
    {
        // A null source type is accepted as convertible.
        return sourceType == null || sourceType == typeof(string) || base.CanConvertFrom(context, sourceType);
    }

    /// <inheritdoc />
    public override object? ConvertFrom(ITypeDescriptorContext? context, CultureInfo? culture, object value)
    {
        string? id = value as string;

        // Only strings are turned into T through its string constructor; any other value goes to
        // the base converter.
        return id == null ? base.ConvertFrom(context, culture, value) : Activator.CreateInstance(typeof(T), id);
    }

    /// <inheritdoc />
    public override object? ConvertTo(ITypeDescriptorContext? context, CultureInfo? culture, object? value,
        Type destinationType)
    {
        if (destinationType != typeof(string))
        {
            return base.ConvertTo(context, culture, value, destinationType);
        }

        PropertyInfo? property = value?.GetType().GetProperty("AsString");
        // Uses AsString when the value has that property and falls back to ToString; a null value
        // gives null.
        return property != null ? property.GetValue(value) : value?.ToString();
    }
}
