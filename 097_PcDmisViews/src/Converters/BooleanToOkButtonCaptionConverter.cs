/*
 * Picks the localized Create caption for true and the OK caption for false. Converting back, any
 * caption other than the OK text gives true.
 */
using System;
using System.Windows;

using PcDmisShared.Properties;
namespace PcDmisViews.Converters
{
    public class BooleanToOkButtonCaptionConverter : ConverterBase<bool, string>
    {
        public override string Convert(bool i_X)
        {
            return i_X ? Resources.Create : Resources.OK;
        }

        public override bool Convert(string i_X)
        {
            return i_X != Resources.OK;
        }
    }
}
