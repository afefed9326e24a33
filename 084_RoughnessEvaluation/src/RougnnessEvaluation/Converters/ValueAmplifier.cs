/*
 * Scales a value for display and back. The factor is 1000, or 1,000,000 when the inch flag is set.
 * The flag from the last Convert is kept for ConvertBack.
 */
using System;
using System.Globalization;
using System.Windows.Data;

namespace RougnnessEvaluation.Converters
{
  public class ValueAmplifier : IMultiValueConverter
  {
    /// <summary>
    /// Shared by Convert and ConvertBack on the same instance.
    /// </summary>
    private bool isInch;  // 為了處理Convert Back用

    public object Convert(object[] value, Type targetType, object parameter, CultureInfo culture)
    {
      if (value == null || value.Length != 2)
        return 0d;

      double readParam = (double)value[0];
      isInch = System.Convert.ToBoolean(value[1]);
      // Example: 0.0025 with isInch false becomes "2.5"; with isInch true, "2500".
      int totalScale = isInch ? 1000 * 1000 : 1000;
      return (readParam * totalScale).ToString();
    }

    public object[] ConvertBack(object value, Type[] targetType, object parameter, CultureInfo culture)
    {
      if (value == null)
        return new object[2];

      object[] myresult = new object[2];

      double result;
      if (Double.TryParse(value.ToString(), out result))
      {
        // Divides by the factor that Convert used; unparseable text returns two nulls.
        myresult[0] = isInch ? result * (1.0 / (1000.0 * 1000.0)) : result * (1.0 / 1000.0);
        myresult[1] = isInch;
      }

      return myresult;
    }
  }
}
