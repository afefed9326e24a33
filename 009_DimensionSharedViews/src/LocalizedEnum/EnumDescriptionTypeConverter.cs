/*
 * Turns an enum value into display text by reading the DescriptionAttribute on the enum field
 * named like the value. It falls back to the plain name when that attribute is missing or its text
 * is empty.
 */
namespace DimensionSharedViews.LocalizedEnum
{
    using System;
    using System.ComponentModel;
    using System.Reflection;

    public class EnumDescriptionTypeConverter : EnumConverter
    {
        public EnumDescriptionTypeConverter(Type type)
            : base(type)
        {
        }

        public override object ConvertTo(ITypeDescriptorContext context, System.Globalization.CultureInfo culture, object value, Type destinationType)
        {
            if (destinationType == typeof(string))
            {
                if (value != null)
                {
                    // A combined flags value or an undefined number has no field of that name, so
                    // fi is null and the method returns an empty string.
                    FieldInfo fi = value.GetType().GetField(value.ToString());
                    if (fi != null)
                    {
                        var attributes = (DescriptionAttribute[])fi.GetCustomAttributes(typeof(DescriptionAttribute), false);
                        return ((attributes.Length > 0) && (!string.IsNullOrEmpty(attributes[0].Description))) ? attributes[0].Description : value.ToString();
                    }
                }

                return string.Empty;
            }

            // Target types other than string use the standard EnumConverter behaviour.
            return base.ConvertTo(context, culture, value, destinationType);
        }
    }
}
