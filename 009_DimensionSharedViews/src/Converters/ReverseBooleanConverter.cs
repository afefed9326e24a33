/*
 * Negates a bool in both directions, so a two-way binding is inverted on the way in and on the way
 * out. XAML can use it inline because ProvideValue returns the instance.
 */
using System;
using System.Windows.Data;
using System.Windows.Markup;

namespace DimensionSharedViews.Converters
{
	public class ReverseBooleanConverter : MarkupExtension, IValueConverter
	{
		#region Overrides
		public override object ProvideValue(IServiceProvider serviceProvider)
		{
			return this;
		}
		#endregion

		#region IValueConverter Members
		public object Convert(object value, Type targetType, object parameter, System.Globalization.CultureInfo culture)
		{
			// The unboxing cast throws on null or on any value that is not a bool.
			return !((bool)value);
		}

		public object ConvertBack(object value, Type targetType, object parameter, System.Globalization.CultureInfo culture)
		{
			return !((bool)value);
		}
		#endregion
	}
}
