/*
 * Produces the shell's image of a file or folder. GetThumbnail asks the shell item for a native
 * bitmap of the requested size and copies it into a GDI+ Bitmap. GetThumbnailBitmapImage
 * re-encodes that copy as PNG into a frozen WPF BitmapImage. Native handles are released before
 * either method returns.
 */
using System;
using System.Drawing;
using System.Drawing.Imaging;
using System.IO;
using System.Runtime.InteropServices;
using System.Windows.Media.Imaging;

namespace Adapter.Service.FolderExplorer.Helpers
{
    /// <summary>
    /// The shell's thumbnail (or icon) of a file or folder, as the explorer shows it, through the
    /// shell item's image factory.
    /// </summary>
    public static class WindowsThumbnailProvider
    {
        /// <summary>
        /// Serves both as the riid passed to SHCreateItemFromParsingName and as the interface Guid
        /// below, so the returned object casts to IShellItemImageFactory; the two must stay equal.
        /// </summary>
        private const string ShellItemImageFactoryGuid = "bcc18b79-ba16-442f-80c4-8a59c30c463b";

        public static BitmapImage GetThumbnailBitmapImage(string i_FileName, int i_Width, int i_Height, ThumbnailOptions i_Options)
        {
            using (var bitmap = GetThumbnail(i_FileName, i_Width, i_Height, i_Options))
            using (var stream = new MemoryStream())
            {
                bitmap.Save(stream, ImageFormat.Png);
                // Save leaves the stream at its end, so it is rewound before decoding.
                stream.Position = 0;
                var image = new BitmapImage();
                image.BeginInit();
                image.StreamSource = stream;
                // OnLoad decodes during EndInit, so the image outlives the disposed stream; Freeze
                // lets it cross threads.
                image.CacheOption = BitmapCacheOption.OnLoad;
                image.EndInit();
                image.Freeze();
                return image;
            }
        }

        public static Bitmap GetThumbnail(string i_FileName, int i_Width, int i_Height, ThumbnailOptions i_Options)
        {
            var factoryId = new Guid(ShellItemImageFactoryGuid);
            var hr = SHCreateItemFromParsingName(Path.GetFullPath(i_FileName), IntPtr.Zero, ref factoryId, out var item);
            // A non-zero HRESULT is rethrown as the matching .NET exception.
            if (hr != 0) throw Marshal.GetExceptionForHR(hr);

            try
            {
                hr = ((IShellItemImageFactory)item).GetImage(new NativeSize { Width = i_Width, Height = i_Height }, i_Options, out var hBitmap);
                if (hr != 0) throw Marshal.GetExceptionForHR(hr);
                try
                {
                    // FromHbitmap copies the pixels, so the native bitmap is deleted in finally
                    // whether or not the copy succeeds.
                    return Image.FromHbitmap(hBitmap);
                }
                finally
                {
                    DeleteObject(hBitmap);
                }
            }
            finally
            {
                Marshal.ReleaseComObject(item);
            }
        }

        [DllImport("shell32.dll", CharSet = CharSet.Unicode, PreserveSig = true)]
        private static extern int SHCreateItemFromParsingName(string pszPath, IntPtr pbc, ref Guid riid, [MarshalAs(UnmanagedType.Interface)] out object ppv);

        [DllImport("gdi32.dll")]
        private static extern bool DeleteObject(IntPtr hObject);

        [StructLayout(LayoutKind.Sequential)]
        private struct NativeSize
        {
            public int Width;
            public int Height;
        }

        [ComImport, Guid(ShellItemImageFactoryGuid), InterfaceType(ComInterfaceType.InterfaceIsIUnknown)]
        private interface IShellItemImageFactory
        {
            [PreserveSig]
            int GetImage(NativeSize size, ThumbnailOptions flags, out IntPtr phbm);
        }
    }
}
