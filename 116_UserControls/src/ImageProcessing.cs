/*
 * Renders a DrawingBrush from the application resources into a square System.Drawing bitmap. The
 * brush is drawn onto a WPF render target, encoded as PNG into memory, and decoded again by
 * System.Drawing.
 */
using System.Drawing;
using System.Drawing.Imaging;
using System.Windows;
using System.Windows.Media;
using System.Windows.Media.Imaging;
using System.IO;

namespace UserControls
{
	public static class ImageProcessing
	{
		public static Bitmap GetBitmapFromXAMLResource(string XAMLResource, int size = 18, int dpi = 96)
		{
			Bitmap bitmap = null;
			// A null key, a missing resource or one that is not a DrawingBrush all yield null.
			if (XAMLResource != null)
			{
				DrawingBrush drawing = Application.Current.Resources[XAMLResource] as DrawingBrush;
				if (drawing != null)
				{
					BitmapSource bmpsrc = BitmapSourceFromBrush(drawing, size, dpi);
					if (bmpsrc != null)
					{
						bitmap = BitmapFromSource(bmpsrc);
					}
				}
			}
			return bitmap;
		}
		private static BitmapSource BitmapSourceFromBrush(System.Windows.Media.Brush drawingBrush, int size, int dpi)
		{
			// size gives both width and height in pixels, and Pbgra32 keeps the brush's
			// transparency.
			var bitmap = new RenderTargetBitmap(size, size, dpi, dpi, PixelFormats.Pbgra32);
			var drawingVisual = new DrawingVisual();

			using (var drawingContext = drawingVisual.RenderOpen())
			{
				drawingContext.DrawRectangle(drawingBrush, null, new System.Windows.Rect(0, 0, size, size));
			}
			bitmap.Render(drawingVisual);
			return bitmap;
		}
		private static Bitmap BitmapFromSource(BitmapSource bitmapsource)
		{
			Bitmap bitmap = null;
			using (MemoryStream outStream = new MemoryStream())
			{
				// PNG carries the alpha channel across to System.Drawing.
				BitmapEncoder enc = new PngBitmapEncoder();
				enc.Frames.Add(BitmapFrame.Create(bitmapsource));
				enc.Save(outStream);
				bitmap = new System.Drawing.Bitmap(outStream);
			}
			return bitmap;
		}
	}
}
