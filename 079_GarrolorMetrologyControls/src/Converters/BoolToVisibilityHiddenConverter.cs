/*
 * Converts a bool to Visibility one way: true gives Visible and false gives Hidden, which keeps
 * the element's layout space. Input that is not a bool, null included, gives null, and ConvertBack
 * throws.
 */
namespace Garrolor.Metrology.Controls.Converters
{
  using System;
  using System.Globalization;
  using System.Windows.Data;
  using System.Windows;

  public class BoolToVisibilityHiddenConverter : IValueConverter
  {
    #region Methods

    public object Convert(object i_Value, Type i_TargetType, object i_Parameter, CultureInfo i_Culture)
    {
      if (i_Value is bool value) return value ? Visibility.Visible : Visibility.Hidden;

      return null;
    }

    public object ConvertBack(object i_Value, Type i_TargetType, object i_Parameter, CultureInfo i_Culture)
    {
      throw new NotImplementedException();
    }

    #endregion
  }
}
