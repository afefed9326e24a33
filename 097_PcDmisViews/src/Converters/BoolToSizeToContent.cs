/*
 * Maps true to sizing by height only and false to sizing by width and height, through the paired
 * ConverterBase overrides.
 */
using System;
using System.Windows;

namespace PcDmisViews.Converters
{
    public class BoolToSizeToContent : ConverterBase<bool, SizeToContent>
    {
        public override SizeToContent Convert(bool i)
        {
            return i ? SizeToContent.Height : SizeToContent.WidthAndHeight;
        }

        public override bool Convert(SizeToContent i)
        {
            return i != SizeToContent.Height;
        }
    }
}
