/*
 * Lets a pair of typed conversions act as a WPF value converter that can be written straight into
 * XAML. The untyped Convert checks which of the two types the incoming value has, runs the
 * matching typed overload, and then coerces the result to the binding's target type. ConvertBack
 * reuses the same path, so the value's runtime type picks the direction, not the method that was
 * called.
 */
using System.Globalization;
using System.Windows.Data;
using System.Windows.Markup;

namespace Converters
{
    public abstract class ConverterBase<TA, TB> : MarkupExtension, IValueConverter
    {
        public abstract TA Convert(TB i_X);
        public abstract TB Convert(TA i_X);

        public override object ProvideValue(System.IServiceProvider i_ServiceProvider)
        {
            return this;
        }

        public object Convert(object i_Value, System.Type i_TargetType, object i_Parameter, CultureInfo i_Culture)
        {
            var value = i_Value;

            // TA is tested first. A value of neither type passes through unconverted to the
            // coercion below.
            if (i_Value is TA)
            {
                value = Convert((TA) i_Value);
            }
            else if (i_Value is TB)
            {
                value = Convert((TB) i_Value);
            }

            // Get actual type by stripping nullable types
            var actualTargetType = System.Nullable.GetUnderlyingType(i_TargetType);

            if (actualTargetType != null)
            {
                if (value == null)
                {
                    // A null result for a Nullable<T> target becomes the default of that nullable
                    // type, which has no value.
                    return System.Activator.CreateInstance(i_TargetType);
                }
                
                // Nullable type
                value = System.Convert.ChangeType(value, actualTargetType);
                return System.Activator.CreateInstance(i_TargetType, value);
            }

            // For example, a Visibility result bound to an object-typed target is returned as it
            // is, while a bool bound to a string target goes through ChangeType and becomes
            // "True".
            if (value == null || i_TargetType.IsInstanceOfType(value))
            {
                return value;
            }
            
            return System.Convert.ChangeType(value, i_TargetType);
        }

        public object ConvertBack(object i_Value, System.Type i_TargetType, object i_Parameter, CultureInfo i_Culture)
        {
            return Convert(i_Value, i_TargetType, i_Parameter, i_Culture);
        }
    }
}
