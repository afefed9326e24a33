/*
 * Two visibility converters compare a bound enum with a value set on the converter in XAML. A
 * match gives Visible and a mismatch gives Collapsed, so the hidden element takes no layout space.
 * Each returns itself from ProvideValue for inline use, throws on a null or wrongly typed value,
 * and returns null from ConvertBack.
 */
using System;
using System.Windows;
using System.Windows.Data;
using System.Windows.Markup;
using DimensionSharedViews.Models;

namespace DimensionSharedViews.Converters
{
	public class SizeZoneSymbolToVisibilityConverter : MarkupExtension, IValueConverter
	{
        /// <summary>
        /// The value that shows the element. When XAML does not set it, it stays at the enum's zero
        /// value.
        /// </summary>
        public SizeZoneSymbol SizeZoneSymbol { get; set; }

		#region IValueConverter Members

        public object Convert(object value, Type targetType, object parameter, System.Globalization.CultureInfo culture)
        {
            // A null value fails this test too, so null throws rather than collapsing the element.
            if (!(value is SizeZoneSymbol))
                throw new Exception("Invalid binding type");
            return (SizeZoneSymbol)value == SizeZoneSymbol ? Visibility.Visible : Visibility.Collapsed;
        }

        public object ConvertBack(object value, Type targetType, object parameter, System.Globalization.CultureInfo culture)
		{
			return null;
		}

		#endregion

        public override object ProvideValue(IServiceProvider serviceProvider)
        {
            return this;
        }
	}

    public class GeoTolStandardToVisibilityConverter : MarkupExtension, IValueConverter
    {
        /// <summary>
        /// The standard that shows the element, compared exactly like SizeZoneSymbol above.
        /// </summary>
        public GeoTolStandardType GeoTolStandardType { get; set; }

        public override object ProvideValue(IServiceProvider serviceProvider)
        {
            return this;
        }

        #region IValueConverter Members

        public object Convert(object value, Type targetType, object parameter, System.Globalization.CultureInfo culture)
        {
            if (value == null || !(value is GeoTolStandardType))
                throw new Exception("Invalid binding type");
            // The comparison is by enum value, so only the exact standard set on this converter
            // instance is shown.
            return (GeoTolStandardType)value == GeoTolStandardType ? Visibility.Visible : Visibility.Collapsed;
        }

        public object ConvertBack(object value, Type targetType, object parameter, System.Globalization.CultureInfo culture)
        {
            return null;
        }

        #endregion
    }
}
