/*
 * Turns a bound System.Drawing.Bitmap into a WPF BitmapSource by copying it through a GDI bitmap
 * handle, which is released with the imported gdi32 DeleteObject; any other value becomes null,
 * and converting back throws NotSupportedException.
 */
using System;
using System.Drawing;
using System.Windows;
using System.Windows.Data;
using System.Windows.Interop;
using System.Windows.Media.Imaging;
using System.Runtime.InteropServices;

using Cannoli.Icon;

namespace UserControls.BaseView
{
    internal class ImageConverter : IValueConverter
    {
        [DllImport("gdi32.dll")]
        [return: MarshalAs(UnmanagedType.Bool)]
        private static extern bool DeleteObject(IntPtr hObject);
        public object Convert(object i_Value, Type i_TargetType, object i_Parameter, System.Globalization.CultureInfo i_Culture)
        {
            // A null value or any type other than Bitmap falls to the else branch and yields null,
            // so the bound image shows nothing.
            if (i_Value is Bitmap bitmap)
            {
                // GetHbitmap creates a GDI bitmap handle that is deleted after the copy. Passing
                // Int32Rect.Empty converts the whole bitmap.
                IntPtr hBitmap = bitmap.GetHbitmap();
                // The finally block frees the handle even when CreateBitmapSourceFromHBitmap
                // throws, so no GDI handle is left behind.
                try
                {
                    // No palette handle is passed, and empty size options keep the bitmap's own
                    // pixel size.
                    return System.Windows.Interop.Imaging.CreateBitmapSourceFromHBitmap(
                        hBitmap,
                        IntPtr.Zero,
                        Int32Rect.Empty,
                        BitmapSizeOptions.FromEmptyOptions());
                }
                finally
                {
                    DeleteObject(hBitmap);
                }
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
