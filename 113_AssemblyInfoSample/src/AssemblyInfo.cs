using System;
using System.Drawing;
using System.IO;
using System.Linq;
using System.Linq.Expressions;
using System.Runtime.InteropServices;
using System.Threading.Tasks;
using System.Windows.Forms;
using LogicNP.EZShellExtensions;


namespace AssemblyInfoSample
{
    [Guid("9CA0A44A-B44F-4360-9C6F-097BFF8BED63")]
    [ComVisible(true)]
    [PreviewHandler(".prg", true, "PRG Preview", "{BB90B5B7-BA94-47aa-AB33-095AC63FDF39}")]
    public class AssemblyInfo : PreviewHandler
    {
        private static readonly object _lockObj = new object();

        private PictureBox _pictureBox;
        private Bitmap _bitmap;

        private int _bitmapHeight;
        private int _bitmapWidth;
        private static string _currentlyLoadedFileName;

        public static bool IsRendering;

        #region Svg Image

        private const string Svg = "PHN2ZyB4bWxuczpkYz0iaHR0cDovL3B1cmwub3JnL2RjL2VsZW1lbnRzLzEuMS8iIHhtbG5zOmNjPSJodHRwOi8vY3JlYXRpdmVjb21tb25zLm9yZy9ucyMiIHhtbG5zOnJkZj0iaHR0cDovL3d3dy53My5vcmcvMTk5OS8wMi8yMi1yZGYtc3ludGF4LW5zIyIgeG1sbnM6c3ZnPSJodHRwOi8vd3d3LnczLm9yZy8yMDAwL3N2ZyIgeG1sbnM9Imh0dHA6Ly93d3cudzMub3JnLzIwMDAvc3ZnIiB4bWxuczpzb2RpcG9kaT0iaHR0cDovL3NvZGlwb2RpLnNvdXJjZWZvcmdlLm5ldC9EVEQvc29kaXBvZGktMC5kdGQiIHhtbG5zOmlua3NjYXBlPSJodHRwOi8vd3d3Lmlua3NjYXBlLm9yZy9uYW1lc3BhY2VzL2lua3NjYXBlIiB2ZXJzaW9uPSIxLjEiIHdpZHRoPSIyMDQ4IiBoZWlnaHQ9IjIwNDgiIHZpZXdCb3g9IjAgMCAyMDQ4IDIwNDgiIGlkPSJzdmczNzExIiBzb2RpcG9kaTpkb2NuYW1lPSJmaWxlLWNhbmNlbC1vdXRsaW5lLnN2ZyIgaW5rc2NhcGU6dmVyc2lvbj0iMC45Mi4yICg1YzNlODBkLCAyMDE3LTA4LTA2KSIgaW5rc2NhcGU6ZXhwb3J0LWZpbGVuYW1lPSJDOlxVc2Vyc1xrYWlsZWFuLm9rZWVmZVxEZXNrdG9wXGZpbGUtY2FuY2VsLW91dGxpbmUoaW5rKS5wbmciIGlua3NjYXBlOmV4cG9ydC14ZHBpPSI2NzcuNDQ1MzciIGlua3NjYXBlOmV4cG9ydC15ZHBpPSI2NzcuNDQ1MzciPgogIDxtZXRhZGF0YSBpZD0ibWV0YWRhdGEzNzE3Ij4KICAgIDxyZGY6cmRmPgogICAgICA8Y2M6d29yayByZGY6YWJvdXQ9IiI+CiAgICAgICAgPGRjOmZvcm1hdD5pbWFnZS9zdmcreG1sPC9kYzpmb3JtYXQ+CiAgICAgICAgPGRjOnR5cGUgcmRmOnJlc291cmNlPSJodHRwOi8vcHVybC5vcmcvZGMvZGNtaXR5cGUvU3RpbGxJbWFnZSIvPgogICAgICAgIDxkYzp0aXRsZS8+CiAgICAgIDwvY2M6d29yaz4KICAgIDwvcmRmOnJkZj4KICA8L21ldGFkYXRhPgogIDxkZWZzIGlkPSJkZWZzMzcxNSIvPgogIDxzb2RpcG9kaTpuYW1lZHZpZXcgcGFnZWNvbG9yPSIjZmZmZmZmIiBib3JkZXJjb2xvcj0iIzY2NjY2NiIgYm9yZGVyb3BhY2l0eT0iMSIgb2JqZWN0dG9sZXJhbmNlPSIxMCIgZ3JpZHRvbGVyYW5jZT0iMTAiIGd1aWRldG9sZXJhbmNlPSIxMCIgaW5rc2NhcGU6cGFnZW9wYWNpdHk9IjAiIGlua3NjYXBlOnBhZ2VzaGFkb3c9IjIiIGlua3NjYXBlOndpbmRvdy13aWR0aD0iMzg0MCIgaW5rc2NhcGU6d2luZG93LWhlaWdodD0iMjA1NSIgaWQ9Im5hbWVkdmlldzM3MTMiIHNob3dncmlkPSJmYWxzZSIgaW5rc2NhcGU6em9vbT0iMC41Nzg3NzYwNCIgaW5rc2NhcGU6Y3g9IjIwOC44ODkyIiBpbmtzY2FwZTpjeT0iNjI0LjQ2OTEzIiBpbmtzY2FwZTp3aW5kb3cteD0iLTEzIiBpbmtzY2FwZTp3aW5kb3cteT0iLTEzIiBpbmtzY2FwZTp3aW5kb3ctbWF4aW1pemVkPSIxIiBpbmtzY2FwZTpjdXJyZW50LWxheWVyPSJzdmczNzExIi8+CiAgPHJlY3Qgc3R5bGU9ImZpbGw6IzAwOTBiZjtmaWxsLW9wYWNpdHk6MTtzdHJva2Utd2lkdGg6My4yOTc5Nzk1OSIgaWQ9InJlY3QzOTY5IiB3aWR0aD0iMjA0OCIgaGVpZ2h0PSIyMDQ4IiB4PSIwIiB5PSIwIi8+CiAgPHBhdGggZD0ibSAxMTc2LjgsMjYwIDQ1OC40LDQ1OC4zOTk5OCBWIDE2MzUuMiBBIDE1Mi44LDE1Mi44IDAgMCAxIDE0ODIuNCwxNzg4IEggNTY1LjYwMDA0IGEgMTUyLjgsMTUyLjggMCAwIDEgLTE1Mi44LC0xNTIuOCBWIDQxMi44IGEgMTUyLjgsMTUyLjggMCAwIDEgMTUyLjgsLTE1Mi44IEggMTE3Ni44IG0gMzA1LjYsMTM3NS4yIFYgNzk0Ljc5OTk4IGggLTM4MiBWIDQxMi44IEggNTY1LjYwMDA0IFYgMTYzNS4yIEggMTQ4Mi40IE0gOTg1LjgsODcxLjE5OTk4IGMgMTkxLDAgMzQzLjgsMTUyLjgwMDAyIDM0My44LDM0My44MDAwMiAwLDE5MSAtMTUyLjgsMzQzLjc5OTkgLTM0My44LDM0My43OTk5IEMgNzk0LjgsMTU1OC43OTk5IDY0MiwxNDA2IDY0MiwxMjE1IDY0MiwxMDI0IDc5NC44LDg3MS4xOTk5OCA5ODUuOCw4NzEuMTk5OTggbSAwLDExNC42IGMgLTQyLjc4Mzk2LDAgLTgyLjUxMiwxMS40NjAwOCAtMTE0LjYsMzIuMDg4MDIgTCAxMTgyLjkxMiwxMzI5LjYgQyAxMjAzLjU0LDEyOTcuNTEyIDEyMTUsMTI1Ny43ODM5IDEyMTUsMTIxNSBBIDIyOS4yLDIyOS4yIDAgMCAwIDk4NS44LDk4NS43OTk5OCBNIDc1Ni42LDEyMTUgYSAyMjkuMiwyMjkuMiAwIDAgMCAyMjkuMiwyMjkuMiBjIDQyLjc4NCwwIDgyLjUxMiwtMTEuNDYwMSAxMTQuNiwtMzIuMDg4IEwgNzg4LjY4ODA0LDExMDAuNCBjIC0yMC42MjgsMzIuMDg4IC0zMi4wODgsNzEuODE2IC0zMi4wODgwNCwxMTQuNiB6IiBpZD0icGF0aDM3MDkiIGlua3NjYXBlOmNvbm5lY3Rvci1jdXJ2YXR1cmU9IjAiIHN0eWxlPSJmaWxsOiMyZmEwYzk7ZmlsbC1vcGFjaXR5OjE7c3Ryb2tlLXdpZHRoOjc2LjQwMDAwMTUzIi8+Cjwvc3ZnPg==";

        #endregion

        public AssemblyInfo()
        {
            InitializeComponent();
        }

        [ComRegisterFunction]
        public static void Register(Type i_T)
        {
            RegisterExtension(typeof(AssemblyInfo));
        }

        [ComUnregisterFunction]
        public static void UnRegister(Type i_T)
        {
            UnRegisterExtension(typeof(AssemblyInfo));
        }

        private void InitializeComponent()
        {
            this._pictureBox = new System.Windows.Forms.PictureBox();
            this.SuspendLayout();
            // _pictureBox
            this._pictureBox.Dock = System.Windows.Forms.DockStyle.Fill;
            this._pictureBox.Name = "_pictureBox";
            this._pictureBox.BackColor = Color.Transparent;
            this._pictureBox.TabIndex = 0;
            this._pictureBox.Anchor = AnchorStyles.Bottom |
                                     AnchorStyles.Left |
                                     AnchorStyles.Right |
                                     AnchorStyles.Top;
            this._pictureBox.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom;
            // CADPreview
            this.Controls.Add(this._pictureBox);
            this.Name = "CADPreview";
            this.ResumeLayout(false);
        }

        protected override void OnLoadPreview()
        {
            try
            {
                var renderImage = false;

                lock (_lockObj)
                {
                    if (!string.Equals(_currentlyLoadedFileName, TargetFile) || _bitmap == null)
                    {
                        _bitmap = null;
                        _currentlyLoadedFileName = TargetFile;
                        renderImage = true;
                    }
                }

                if (renderImage == false)
                {
                    return;
                }

                _pictureBox.Size = new Size(_pictureBox.Parent.ClientSize.Width,
                                           _pictureBox.Parent.ClientSize.Height);
                _pictureBox.Image = null;
                GetBitMap(TargetFile);
                _pictureBox.Image = _bitmap;
                _pictureBox.Refresh();
            }
            catch (BadImageFormatException)
            {
                // the image isn't available - show the missing icon
                _pictureBox.Image = GetMissingIcon();
                _pictureBox.Refresh();
            }
            catch (Exception)
            {
                // show the missing icon
                _pictureBox.Image = GetMissingIcon();
                _pictureBox.Refresh();
            }
        }

        private Bitmap GetMissingIcon()
        {
            var imageBytes = Convert.FromBase64String (Svg);
            using (var ms = new MemoryStream(imageBytes))
            {
                var svgDocument = global::Svg.SvgDocument.Open<Svg.SvgDocument>(ms);
                var bitmap = svgDocument.Draw();
                return bitmap;
            }
        }

        private bool GetBitMap(string i_AssemblyPath)
        {
            lock (_lockObj)
            {
                if (IsRendering)
                {
                    while (IsRendering)
                    {
                        Task.Delay(100).Wait();
                    }
                    return false;
                }

                IsRendering = true;
            }

            var fileInfo = new FileInfo(i_AssemblyPath);
            if (fileInfo.Directory != null)
            {
                try
                {
                    var otherExtensions = fileInfo.Directory.GetFiles().Where(i_X =>
                        Path.GetExtension(i_X.FullName).Equals(".png", StringComparison.InvariantCultureIgnoreCase)
                        || Path.GetExtension(i_X.FullName).Equals(".jpg", StringComparison.InvariantCultureIgnoreCase)
                        || Path.GetExtension(i_X.FullName).Equals(".bmp", StringComparison.InvariantCultureIgnoreCase)
                        || Path.GetExtension(i_X.FullName).Equals(".jpeg", StringComparison.InvariantCultureIgnoreCase)).ToList();

                    foreach (var otherExtension in otherExtensions)
                    {
                        if (!fileInfo.Name.Equals(Path.GetFileNameWithoutExtension(otherExtension.Name)))
                            continue;

                        _bitmap = LoadImage(otherExtension.FullName);

                        return true;
                    }
                }
                catch (Exception e)
                {
                    Console.WriteLine(e);
                }
                finally
                {
                    IsRendering = false;
                }
            }

            var memorySstream = new MemoryStream();

            using (var fileStream = new FileStream(i_AssemblyPath, FileMode.Open, FileAccess.Read, FileShare.Read))
            {
                var buffer = new byte[32768];
                while (true)
                {
                    var read = fileStream.Read(buffer, 0, buffer.Length);
                    if (read <= 0)
                        break;
                    memorySstream.Write(buffer, 0, read);
                }
            }

            var m_cf = new OpenMcdf.CompoundFile(memorySstream);
            var myStream = m_cf.RootStorage.GetStream("CADPREVIEWIMAGE");
            var fileOffset = 0;
            while (GetNextBitMap(myStream, ref fileOffset))
            {
            }

            m_cf.Close();

            return true;
        }

        private Bitmap LoadImage(string i_ImageFullName)
        {
            if (!File.Exists(i_ImageFullName))
            {
                return null;
            }

            var bitmapImage = new System.Windows.Media.Imaging.BitmapImage();
            bitmapImage.BeginInit();
            bitmapImage.CreateOptions =
                System.Windows.Media.Imaging.BitmapCreateOptions.IgnoreImageCache;
            bitmapImage.UriSource = new Uri(i_ImageFullName);
            bitmapImage.CacheOption =
                System.Windows.Media.Imaging.BitmapCacheOption.OnLoad;
            bitmapImage.EndInit();
            bitmapImage.Freeze();

            using (MemoryStream outStream = new MemoryStream())
            {
                System.Windows.Media.Imaging.BitmapEncoder enc =
                    new System.Windows.Media.Imaging.BmpBitmapEncoder();
                    enc.Frames.Add(System.Windows.Media.Imaging.BitmapFrame.Create(bitmapImage));
                    enc.Save(outStream);
                System.Drawing.Bitmap bitmap = new System.Drawing.Bitmap(outStream);

                return new Bitmap(bitmap);
            }
        }

        private bool GetNextBitMap(OpenMcdf.CFStream i_MyStream, ref int i_FileOffset)
        {
            var bytes = new byte[100];
            i_MyStream.Read(bytes, i_FileOffset, 4);

            var bitdepth = (bytes[3] << 24 | bytes[2] << 16 | bytes[1] << 8 | bytes[0]);
            if (bitdepth == 0) return false;

            i_MyStream.Read(bytes, i_FileOffset + 4, 4);
            i_MyStream.Read(bytes, i_FileOffset + 8, 4);
            i_MyStream.Read(bytes, i_FileOffset + 12, 4);
            var length = (bytes[3] << 24 | bytes[2] << 16 | bytes[1] << 8 | bytes[0]);
            if (length < 0 || length > i_MyStream.Size - (i_FileOffset + 16L))
            {
                throw new BadImageFormatException();
            }

            var buffer = new byte[length];
            i_MyStream.Read(buffer, i_FileOffset + 16, length);
            i_FileOffset = i_FileOffset + 16 + length;

            var bufferIndex = 0;
            bufferIndex = bufferIndex + 4;
            var myWidth = (buffer[3 + bufferIndex] << 24 | buffer[2 + bufferIndex] << 16 |
                           buffer[1 + bufferIndex] << 8 | buffer[0 + bufferIndex]);
            bufferIndex = bufferIndex + 4;
            var myHeight = (buffer[3 + bufferIndex] << 24 | buffer[2 + bufferIndex] << 16 |
                            buffer[1 + bufferIndex] <<
                            8 | buffer[0 + bufferIndex]);
            bufferIndex = bufferIndex + 2;
            bufferIndex = bufferIndex + 2;
            bufferIndex = bufferIndex + 4;
            var myCompression = (buffer[3 + bufferIndex] << 24 | buffer[2 + bufferIndex] << 16 |
                                 buffer[1 + bufferIndex] << 8 | buffer[0 + bufferIndex]);
            bufferIndex = bufferIndex + 4;
            bufferIndex = bufferIndex + 4;
            bufferIndex = bufferIndex + 4;
            bufferIndex = bufferIndex + 4;
            bufferIndex = bufferIndex + 4;
            bufferIndex = bufferIndex + 4;

            var cbBitMasks = new int[3];
            if (myCompression == 3)
            {
                for (var myLoop = 0; myLoop < 3; myLoop++)
                {
                    cbBitMasks[myLoop] = (buffer[3 + bufferIndex] << 24 | buffer[2 + bufferIndex] << 16 |
                                          buffer[1 + bufferIndex] << 8 | buffer[0 + bufferIndex]);
                    bufferIndex = bufferIndex + 4;
                }
            }

            // each two-byte entry of the compressed data covers at most 0x1fff pixels
            var maxPixels = (long)Math.Max(length - bufferIndex, 0) / 2 * 0x1fff;
            if (myWidth <= 0 || myHeight <= 0 || (long)myWidth * myHeight > maxPixels)
            {
                throw new BadImageFormatException();
            }

            Uncompress32(buffer, bufferIndex, length, bitdepth - 2, myWidth, myHeight);

            return true;
        }

        private bool Uncompress32(byte[] i_Compressedbmp, int i_Offset, int i_Length, int i_AndMaskIndex, int i_Width,
            int i_Height)
        {
            var lastRgbaIndex = (i_Length - i_Offset) / 2;
            var bsIndex = 0;
            var bmpX = 0;
            var r = 0;
            var g = 0;
            var b = 0;
            var rgbaCt = 0;

            if (_bitmap == null || i_Width != _bitmapWidth || i_Height != _bitmapHeight)
            {
                _bitmap = new Bitmap(i_Width, i_Height);
                _bitmapWidth = i_Width;
                _bitmapHeight = i_Height;
            }

            for (var myLoop = 0; myLoop < lastRgbaIndex; myLoop++)
            {
                _FromCompress32(i_Compressedbmp, i_Offset, ref bsIndex, ref rgbaCt, ref r, ref g, ref b, i_AndMaskIndex);
                for (var myLoop1 = 0; myLoop1 < rgbaCt; myLoop1++)
                {
                    if (bmpX / i_Width < i_Height)
                    {
                        _bitmap.SetPixel(bmpX % i_Width, i_Height - bmpX / i_Width - 1, Color.FromArgb(255, b, g, r));
                    }
                    bmpX++;
                }
            }

            return true;
        }

        private static void _FromCompress32(byte[] i_Bs, int i_Offset, ref int i_BsIndex, ref int i_LastRgbaCt,
            ref int i_LastR, ref int i_LastG, ref int i_LastB, int i_Option)
        {
            var bsList = (i_Bs[i_BsIndex + i_Offset] << 8) + i_Bs[i_BsIndex + 1 + i_Offset];
            i_BsIndex = i_BsIndex + 2;

            switch (i_Option)
            {
                case 0:
                    i_LastRgbaCt = (bsList >> 12) & 0xf;
                    i_LastB = ((bsList >> 8) & 0xf) << 4;
                    i_LastG = ((bsList >> 4) & 0xf) << 4;
                    i_LastR = ((bsList >> 0) & 0xf) << 4;
                    break;
                case 1:
                    i_LastRgbaCt = (bsList >> 9) & 0x7f;
                    i_LastB = ((bsList >> 6) & 0x07) << 5;
                    i_LastG = ((bsList >> 3) & 0x07) << 5;
                    i_LastR = ((bsList >> 0) & 0x07) << 5;
                    break;
                case 2:
                    i_LastRgbaCt = (bsList >> 6) & 0x3ff;
                    i_LastB = ((bsList >> 4) & 0x3) << 6;
                    i_LastG = ((bsList >> 2) & 0x3) << 6;
                    i_LastR = ((bsList >> 0) & 0x3) << 6;
                    break;
                case 3:
                    i_LastRgbaCt = (bsList >> 3) & 0x1fff;
                    i_LastB = ((bsList >> 2) & 0x1) << 7;
                    i_LastG = ((bsList >> 1) & 0x1) << 7;
                    i_LastR = ((bsList >> 0) & 0x1) << 7;
                    break;
            }
        }
    }
}
