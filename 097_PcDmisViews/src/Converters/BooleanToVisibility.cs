/*
 * True shows the element and false collapses it. Converting back, only Visible gives true, so
 * Hidden and Collapsed both give false.
 */
using System;
using System.Windows;

namespace PcDmisViews.Converters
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
