/*
 * Shows or hides elements by comparing the bound standard name with the group named in the
 * converter parameter.
 */
using System;
using System.Globalization;
using System.Windows;
using System.Windows.Data;

namespace RougnnessEvaluation.Converters
{
  public class StandardNameToVisibilityConverter : IValueConverter
  {
    public object Convert(object value, Type targetType, object parameter, CultureInfo culture)
    {
      // A missing parameter or an unknown group always gives Hidden, which keeps layout space,
      // unlike Collapsed.
      if (parameter == null)
        return Visibility.Hidden;

      string standardName = (string)value;
      switch (parameter.ToString())
      {
        case "R":
        case "W":
          // "R" or "W" is visible only for "ISO 4287"; "Rk" or "Wk" only for "ISO 13565". Matching
          // is exact, including case and spacing.
          return (standardName == "ISO 4287") ? Visibility.Visible : Visibility.Hidden;

        case "Rk":
        case "Wk":
          return (standardName == "ISO 13565") ? Visibility.Visible : Visibility.Hidden;

        default:
          return Visibility.Hidden;
      }
    }

    public object ConvertBack(object value, Type targetType, object parameter, CultureInfo culture)
    {
      // One-way conversion only.
      throw new NotSupportedException();
    }
  }
}
