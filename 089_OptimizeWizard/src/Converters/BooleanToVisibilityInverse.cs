/*
 * Reverses the bool-to-visibility mapping: true collapses the element and false shows it, while
 * any non-Visible value, Hidden included, converts back to true.
 */
using System.Windows;

namespace Converters
{
    public class BooleanToVisibilityInverse : ConverterBase<bool, Visibility>
    {
        public override Visibility Convert(bool i_X)
        {
            return i_X ? Visibility.Collapsed : Visibility.Visible ;
        }

        public override bool Convert(Visibility i_X)
        {
            return i_X != Visibility.Visible;
        }
    }
}
