/*
 * Supplies display text for enum values: converting to string returns the member's non-empty
 * DescriptionAttribute text, or else its name, while any other target type is handled by
 * EnumConverter.
 */
using System;
using System.ComponentModel;
using System.Globalization;
using System.Reflection;
using System.Linq;

namespace LanreFen.BlueFire.Core.Framework;

public class EnumDescriptionConverter : EnumConverter
{
    public EnumDescriptionConverter(Type type)
        : base(type)
    {
    }

    public override object ConvertTo(ITypeDescriptorContext context, CultureInfo culture, object? value, Type destinationType)
    {
        if (destinationType != typeof(string)) return base.ConvertTo(context, culture, value, destinationType);
        if (value == null) return string.Empty;

        // A value with no single named member, such as an undefined number whose ToString is "7",
        // finds no field and so yields an empty string.
        FieldInfo? fi = value.GetType().GetField(value.ToString()!);

        if (fi == null) return string.Empty;

        DescriptionAttribute[]? attributes = (DescriptionAttribute[])fi.GetCustomAttributes(typeof(DescriptionAttribute), false);

        return (attributes.Length > 0 && !string.IsNullOrEmpty(attributes.First().Description)) ? attributes.First().Description : value.ToString();
    }
}
