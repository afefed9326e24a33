/*
 * Turns a pair of typed conversions between TA and TB into a WPF value converter that can also be
 * used directly as a markup extension. The object-based Convert picks a subclass overload by the
 * runtime type of the value, then coerces the result to the binding's target type. ConvertBack
 * runs the same path, because the direction comes from the value's type and not from which method
 * is called.
 */
using System;
using System.Globalization;
using System.Windows.Data;
using System.Windows.Markup;

namespace PcDmisViews.Converters
{
    public abstract class ConverterBase<TA, TB> : MarkupExtension, IValueConverter
    {
        public abstract TA Convert(TB i_X);
        public abstract TB Convert(TA i_X);

        public override object ProvideValue(System.IServiceProvider i_ServiceProvider)
        {
            return this;
        }
        public object Convert(object i_Value, Type i_TargetType, object i_Parameter, CultureInfo i_Culture)
        {
            object convertedValue = i_Value;
            // TA is tested first, so a value that is both TA and TB converts to TB. A value of
            // neither type passes through unchanged.
            if (i_Value is TA)
            {
                convertedValue = Convert((TA) i_Value);
            }
            else if (i_Value is TB)
            {
                convertedValue = Convert((TB) i_Value);
            }

            Type underlyingType = Nullable.GetUnderlyingType(i_TargetType);
            if (underlyingType != null)
            {
                if (convertedValue == null)
                {
                    // For an int? target, a null result yields an empty Nullable, which boxes to
                    // null.
                    return Activator.CreateInstance(i_TargetType);
                }
                convertedValue = System.Convert.ChangeType(convertedValue, underlyingType);
                return Activator.CreateInstance(i_TargetType, convertedValue);
            }

            if (convertedValue == null || i_TargetType.IsInstanceOfType(convertedValue))
            {
                return convertedValue;
            }
            return System.Convert.ChangeType(convertedValue, i_TargetType);
        }
        public object ConvertBack(object i_Value, Type i_TargetType, object i_Parameter, CultureInfo i_Culture)
        {
            return this.Convert(i_Value, i_TargetType, i_Parameter, i_Culture);
        }
    }
}
