using System;
using System.Globalization;
using System.Windows.Data;

namespace CyteTix.Converters
{
    /// <summary>
    /// Negates a bound boolean for one-way bindings; the unboxing cast throws when the value is
    /// null or not a bool.
    /// </summary>
    public class ReversableBoolConverter : IValueConverter
    {
        
        public object Convert(object i_Value, Type i_TargetType, object i_Parameter, CultureInfo i_Culture)
        {
            bool value = (bool) i_Value;

            return !value;
        }

        public object ConvertBack(object i_Value, Type i_TargetType, object i_Parameter, CultureInfo i_Culture)
        {
            throw new NotImplementedException();
        }
    }
}
