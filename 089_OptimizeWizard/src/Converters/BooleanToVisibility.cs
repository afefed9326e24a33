/*
 * Maps a bool to Visible or Collapsed and back, and can be used directly in XAML because the base
 * class returns itself as a markup extension.
 */
using System.Windows;
using System.Windows.Markup;

namespace Converters
{
    public class BooleanToVisibility : ConverterBase<bool, Visibility>
    {
        public override Visibility Convert(bool i_X)
        {
            return i_X ? Visibility.Visible : Visibility.Collapsed;
        }

        public override bool Convert(Visibility i_X)
        {
            return i_X == Visibility.Visible;
        }
    }
}
