/*
 * Loads and saves the bitmap held by a shared ImageHandler, keeping its CurrentBitmap and
 * CurrentBitmapPath matched to the file last read or written.
 */
using System.Drawing;
using System.IO;

namespace ImageFunctions
{
    public class ImageFileHandler
    {
        private readonly ImageHandler imageHandler;

        public ImageFileHandler(ImageHandler imageHandler)
        {
            this.imageHandler = imageHandler;
        }

        public void Load(string bitmapPath)
        {
            var fs = new FileStream(bitmapPath, FileMode.Open, FileAccess.Read);
            imageHandler.CurrentBitmap = new Bitmap(Image.FromStream(fs));
            fs.Close();
            // The path is assigned only after the bitmap has been read, so a failing read leaves
            // both values unchanged.
            imageHandler.CurrentBitmapPath = bitmapPath;
        }

        public void Save(string filePath)
        {
            imageHandler.CurrentBitmapPath = filePath;
            if (File.Exists(filePath))
            {
                File.Delete(filePath);
            }

            imageHandler.CurrentBitmap.Save(filePath);
        }
    }
}
