/*
 * One-way converter that shows an element only when the bound object's runtime type has a public
 * property whose name is passed as the converter parameter.
 */
using System;
using System.Reflection;
using System.Windows;
using System.Windows.Data;

namespace Honeycomb.Shared.Converters
{
    public class PropertyIsImplementedVisibilityConverter : IValueConverter
    {
        public object Convert(object i_Value, Type i_TargetType, object i_Parameter,
            System.Globalization.CultureInfo i_Culture)
        {
            if (i_Value != null)
            {
                var type = i_Value.GetType();
                var property = i_Parameter as string;
                // The lookup uses the object's actual runtime type, not the type declared on the
                // binding path.
                if (property != null &&
                    type.GetProperty(property) != null)
                    return Visibility.Visible;
            }
            // A null value, a non-string parameter or a missing property all give Collapsed.
            return Visibility.Collapsed;
        }

        public object ConvertBack(object i_Value, Type i_TargetType, object i_Parameter,
            System.Globalization.CultureInfo i_Culture)
        {
            throw new NotImplementedException();
        }
    }
}
