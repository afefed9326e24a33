/*
 * Formats a double for display with a bound decimal precision. values[0] is the number and
 * values[1] the precision. The last precision used is kept in a field, and ConvertBack returns it
 * alongside the parsed value.
 */
using System;
using System.Globalization;
using System.Windows;
using System.Windows.Data;

namespace RougnnessEvaluation.Converters
{
  public class DoubleToStringFormatter : IMultiValueConverter
  {
    #region Member variables

    /// <summary>
    /// Shared by Convert and ConvertBack on the same instance; starts at 6.
    /// </summary>
    int displayPrecision = 6;

    #endregion

    #region Public Members

    /// <summary>
    /// Unset values, positive infinity, and values within 1e-11 of the fixed constant checked below
    /// all display as "-".
    /// </summary>
    public object Convert(object[] values, Type targetType, object parameter, CultureInfo culture)
    {
      //unset, invalid or infinite values are displayed as "-"
      if (values[0] == DependencyProperty.UnsetValue || DoubleEqual((double)values[0], -9.9999999e+007) || double.IsPositiveInfinity((double)values[0]))
        return "-";

      // An unset precision keeps the previous one. Example: 1.23456789 with precision 3 formats
      // through "{0:F3}" as "1.235".
      if (values[1] != DependencyProperty.UnsetValue)
        displayPrecision = (int)values[1];

      //Math.Round()會有floating point的問題
      return string.Format(displayFormat(displayPrecision), values[0]);  //顯示時保留precision位小數
    }

    public object[] ConvertBack(object value, Type[] targetTypes, object parameter, CultureInfo culture)
    {
      if (value == null)
      {
        return new object[2];
      }

      object[] myresult = new object[2];

      double result;
      // Unparseable text returns two nulls.
      if (Double.TryParse(value.ToString(), out result))
      {
        myresult[0] = result;
        myresult[1] = displayPrecision;
      }

      return myresult;
    }

    /// <summary>
    /// 回傳顯示指定decimal precision的格式
    /// </summary>
    public string displayFormat(int displayPrecision)
    {
      //e.g. {0:F6}
      return "{0:F" + displayPrecision + "}";
    }

    public bool DoubleEqual(double dA, double dB)
    {
      // Uses an absolute tolerance of 1e-11.
      if (Math.Abs(dA - dB) < 0.00000000001)
      {
        return true;
      }
      else
        return false;
    }

    #endregion
  }
}
