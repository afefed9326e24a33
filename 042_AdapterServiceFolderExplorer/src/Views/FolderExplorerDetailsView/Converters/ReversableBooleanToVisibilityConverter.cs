/*
 * Maps a bool to Visible or Collapsed and back. A converter parameter of "True" inverts the
 * mapping in both directions.
 */
using System;
using System.Globalization;
using System.Windows;
using System.Windows.Data;

namespace Adapter.Service.FolderExplorer.Views.FolderExplorerDetailsView.Converters
{
  [ValueConversion(typeof(bool), typeof(bool))]
  public sealed class ReversableBooleanToVisibilityConverter : IValueConverter
  {
    public object Convert(object i_Value, Type i_TargetType, object i_Parameter, CultureInfo i_Culture)
    {
      bool visible = false;

      if (i_Value is bool b)
      {
        visible = b;
      }

      // The parameter must be a string that bool.Parse accepts, such as "True" or "false". Other
      // text throws FormatException, and a non-string throws InvalidCastException. A non-bool
      // value counts as false, so with "True" it becomes Visible.
      if (i_Parameter != null && bool.Parse((string)i_Parameter))
      {
        visible = !visible;
      }

      return visible ? Visibility.Visible : Visibility.Collapsed;
    }

    public object ConvertBack(object i_Value, Type i_TargetType, object i_Parameter, CultureInfo i_Culture)
    {
      // Only Visible maps to true; Hidden and Collapsed both give false before any inversion.
      var visible = i_Value is Visibility visibility && visibility == Visibility.Visible;

      if (i_Parameter == null)
      {
        return visible;
      }

      if (bool.Parse(i_Parameter.ToString()))
      {
        visible = !visible;
      }

      return visible;
    }
  }
}
