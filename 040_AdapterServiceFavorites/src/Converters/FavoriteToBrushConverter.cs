/*
 * Maps a boolean favorite flag to a brush name for bindings: true yields the string Yellow, while
 * false or any non-boolean value yields null, and converting back always returns null.
 */
using System;
using System.Globalization;
using System.Windows;
using System.Windows.Data;

namespace Adapter.Service.Favorites.Converters
{
    public class FavoriteToBrushConverter : IValueConverter
    {
        #region Properties

        private const string DefaultBrush = @"Yellow";

        #endregion


        #region Conversion Actions

        public object Convert( object i_Value, Type i_TargetType, object i_Parameter, CultureInfo i_Culture )
        {
            // Only boxed booleans pass; null or any other type falls through to the final null.
            if ( i_Value is bool )
            {
                if ( !(bool) i_Value ) return null;

                // return the brush name
                return DefaultBrush;
            }

            return null;
        }



        public object ConvertBack( object i_Value, Type i_TargetType, object i_Parameter, CultureInfo i_Culture )
        {
            // shouldn't be needed
            return null;
        }

        #endregion
    }
}
