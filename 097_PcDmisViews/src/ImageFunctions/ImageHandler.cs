namespace ImageFunctions
{
    using System.Drawing;

    /// <summary>
    /// Holds the image being edited and its file; each new image keeps the one before it, so an
    /// insertion can start again from the image it changed (RestorePrevious). Written from its users
    /// (ImageFileHandler, ImageInsertionHandler, CurrentImageHandler).
    /// </summary>
    public class ImageHandler
    {
        private Bitmap currentBitmap;
        private Bitmap previousBitmap;

        public Bitmap CurrentBitmap
        {
            get { return currentBitmap; }
            set
            {
                previousBitmap = currentBitmap;
                currentBitmap = value;
            }
        }

        public string CurrentBitmapPath { get; set; }

        public void RestorePrevious()
        {
            if (previousBitmap != null)
            {
                currentBitmap = previousBitmap;
            }
        }
    }

    /// <summary>The base of the handlers that draw something into the current image.</summary>
    public abstract class InsertionHandler
    {
    }

    /// <summary>Draws shapes into the current image; the OCR tools create one per image handler.</summary>
    public class ShapeInsertionHandler : InsertionHandler
    {
        private readonly ImageHandler imageHandler;

        public ShapeInsertionHandler(ImageHandler imageHandler)
        {
            this.imageHandler = imageHandler;
        }
    }
}
