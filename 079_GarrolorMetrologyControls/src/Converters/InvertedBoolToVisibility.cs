/*
 * Maps false to Visible and true to Collapsed, so a true value removes the element from layout
 * instead of leaving a gap. Input that is not a bool gives null, and ConvertBack throws.
 */
namespace Garrolor.Metrology.Controls.Converters
{
  using System;
  using System.Globalization;
  using System.Windows.Data;
  using System.Windows;

  public class InvertedBoolToVisibility : IValueConverter
  {
    #region Methods

    public object Convert(object i_Value, Type i_TargetType, object i_Parameter, CultureInfo i_Culture)
    {
      if (i_Value is bool value) return !value ? Visibility.Visible : Visibility.Collapsed;

      return null;
    }

    public object ConvertBack(object i_Value, Type i_TargetType, object i_Parameter, CultureInfo i_Culture)
    {
      throw new NotImplementedException();
    }

    #endregion
  }
}
