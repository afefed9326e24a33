/*
 * An ImageHandler that creates its own shape-insertion and file handlers, passing itself to each
 * so that they share this instance's state.
 */
using ImageFunctions;

namespace ImageProcessingWPF
{
    public class CurrentImageHandler : ImageHandler
    {
        // Shapes
        public ShapeInsertionHandler CurrentShapeInsHandler { get; set; }
        public ImageFileHandler CurrentFileHandler { get; set; }

        public CurrentImageHandler()
        {
            CurrentShapeInsHandler = new ShapeInsertionHandler(this);
            CurrentFileHandler = new ImageFileHandler(this);
        }
    }
}
