/*
 * Negates a bool, but only for bindings whose target type is exactly bool and throws for any
 * other. A null value gives false, a non-null value that is not a bool fails at the cast, and
 * ConvertBack throws.
 */
namespace Garrolor.Metrology.Controls.Converters
{
  using System;
  using System.Globalization;
  using System.Windows.Data;

  public class InvertedBoolConverter : IValueConverter
  {
    public object Convert(object i_Value, Type i_TargetType, object i_Parameter, CultureInfo i_Culture)
    {
      if (i_TargetType != typeof(bool))
        throw new InvalidOperationException("The target must be a boolean");

      return i_Value != null && !(bool)i_Value;
    }

    public object ConvertBack(object i_Value, Type i_TargetType, object i_Parameter, CultureInfo i_Culture)
    {
      throw new NotImplementedException();
    }
  }
}
