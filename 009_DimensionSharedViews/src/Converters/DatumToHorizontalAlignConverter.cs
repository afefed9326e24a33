/*
 * Chooses a horizontal alignment for a datum entry. Predefined datums, null and anything that is
 * not a DatumViewItem are centred, and other datums are left-aligned.
 */
using System;
using System.Xml.Serialization;
using System.Windows.Data;
using System.Windows.Markup;
using System.Linq.Expressions;
using DimensionSharedViews.Models;
using System.Resources;
using PcDmisShared.Properties;
using System.Windows;

namespace DimensionSharedViews.Converters
{
    class DatumToHorizontalAlignConverter : IValueConverter
    {
        public object Convert(object value, Type targetType, object parameter, System.Globalization.CultureInfo culture)
        {
            // The as-cast turns a value of the wrong type into null, so it gets the same Center
            // result as null instead of throwing.
            DatumViewItem dvi = value as DimensionSharedViews.Models.DatumViewItem;
            if (dvi == null)
                return HorizontalAlignment.Center;
            else
                return dvi.IsPredefined() ? HorizontalAlignment.Center : HorizontalAlignment.Left;
        }

        /// <summary>
        /// One-way only: no alignment is mapped back to a datum.
        /// </summary>
        public object ConvertBack(object value, Type targetType, object parameter, System.Globalization.CultureInfo culture)
        {
            return null;
        }
    }
}
