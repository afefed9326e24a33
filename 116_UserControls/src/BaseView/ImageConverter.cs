using System;
using System.Drawing;
using System.Windows;
using System.Windows.Data;
using System.Windows.Interop;
using System.Windows.Media.Imaging;

using Cannoli.Icon;

namespace UserControls.BaseView
{
    internal class ImageConverter : IValueConverter
    {
        /// <summary>
        /// Any input that is not a Bitmap, including null, gives null.
        /// </summary>
        public object Convert(object i_Value, Type i_TargetType, object i_Parameter, System.Globalization.CultureInfo i_Culture)
        {
            if (i_Value is Bitmap bitmap)
            {
                // GetHbitmap creates a GDI bitmap handle that this call never releases. Passing
                // Int32Rect.Empty converts the whole bitmap.
                return System.Windows.Interop.Imaging.CreateBitmapSourceFromHBitmap(
                    bitmap.GetHbitmap(),
                    IntPtr.Zero,
                    Int32Rect.Empty,
                    BitmapSizeOptions.FromEmptyOptions());
            }
            else
            {
                return null;
            }
        }
        public object ConvertBack(object i_Value, Type i_TargetType, object i_Parameter, System.Globalization.CultureInfo i_Culture)
        {
            throw new NotSupportedException();
        }
    }
}
