/*
 * Draws an image file onto the shared ImageHandler's current bitmap at a given position and size,
 * with its alpha scaled by an opacity value. Insert calls RestorePrevious on the handler, clones
 * CurrentBitmap, draws onto that clone, and assigns a further clone back to CurrentBitmap. The
 * fading step copies the source into a same-sized bitmap through a ColorMatrix built from the
 * identity CurrentColorMatrix.Array.
 */
using System;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Drawing.Imaging;

namespace ImageFunctions
{
    class CurrentColorMatrix
    {
        public static float[][] Array = {                                                   // Standard array
             new float[] {1, 0, 0, 0, 0},        // red scaling factor of 1					
             new float[] {0, 1, 0, 0, 0},        // green scaling factor of 1					
             new float[] {0, 0, 1, 0, 0},        // blue scaling factor of 1					
             new float[] {0, 0, 0, 1, 0},        // alpha scaling factor   (opacity)					
             new float[] {0, 0, 0, 0, 1}         // No extra translations
         };
    }

    public class ImageInsertionHandler: InsertionHandler
    {
        private readonly ImageHandler imageHandler;
        public ImageInsertionHandler(ImageHandler imageHandler)
        {
            this.imageHandler = imageHandler;
        }

        public void Insert(string path, int xPosition, int yPosition, int width, int height, float angle, int opacity)
        {
            imageHandler.RestorePrevious();
            var currBitmap = (Bitmap)imageHandler.CurrentBitmap.Clone();
            var tempGraphics = Graphics.FromImage(currBitmap);

            // With a null or empty path nothing is drawn, and CurrentBitmap ends as a copy of the
            // bitmap present after RestorePrevious.
            if (!string.IsNullOrEmpty(path))
            {
                var opacityBitmap = (Bitmap)Image.FromFile(path);

                // Opacity is clamped to -255..255 and then divided by 255 to give the alpha
                // multiplier Matrix33. For example, 128 gives about 0.502, which halves each
                // pixel's alpha.
                if (opacity < -255)
                    opacity = -255;

                if (opacity > 255)
                    opacity = 255;

                var myColorMatrix = new ColorMatrix(CurrentColorMatrix.Array)
                {
                    Matrix33 = opacity / 255f
                };

                var bitmap = new Bitmap(opacityBitmap.Width, opacityBitmap.Height);

                var imageAttributes = new ImageAttributes();

                imageAttributes.SetColorMatrix(myColorMatrix);

                var g = Graphics.FromImage(bitmap);

                g.InterpolationMode = InterpolationMode.NearestNeighbor;

                g.DrawImage(opacityBitmap, new Rectangle(0, 0, opacityBitmap.Width, opacityBitmap.Height),
                            0, 0, opacityBitmap.Width,
                            opacityBitmap.Height, GraphicsUnit.Pixel, imageAttributes);

                opacityBitmap.Dispose();
                opacityBitmap = (Bitmap)bitmap.Clone();

                // The faded copy is stretched into the width-by-height rectangle whose top-left
                // corner is at xPosition, yPosition.
                tempGraphics.DrawImage(opacityBitmap, xPosition, yPosition, width, height);
            }

            imageHandler.CurrentBitmap = (Bitmap)currBitmap.Clone();
        }
    }
}
