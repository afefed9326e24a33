/*
 * Inverted visibility: true collapses the element and false shows it. Converting back, Collapsed
 * or Hidden give true and Visible gives false.
 */
using System;
using System.Windows;

namespace PcDmisViews.Converters
{
    public class BooleanToInvisibility : ConverterBase<bool, Visibility>
    {
        public override Visibility Convert(bool i_X)
        {
            return i_X ? Visibility.Collapsed : Visibility.Visible;
        }

        public override bool Convert(Visibility i_X)
        {
            return i_X != Visibility.Visible;
        }
    }
}
