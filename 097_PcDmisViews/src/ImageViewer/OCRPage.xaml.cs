/*
 * A WPF Canvas that keeps OCR component elements sized and placed in proportion to the page image.
 * ScaleImage divides the image source's pixel height by the displayed Image's ActualHeight.
 * OCRPage_Loaded divides each child's size and Canvas offsets by that factor and attaches a
 * light-blue tooltip from the child's OCRComponent. Later ActualWidth changes rescale the children
 * by the ratio of the new width to the old one.
 */
#region

using System.Windows;
using System.Windows.Controls;
using System.Windows.Media;
using System.Windows.Media.Imaging;
using System.Windows.Threading;
using PcDmisViewModels;
using PcDmisViews.Views;

#endregion

namespace ImageViewer
{
    public class OCRPage : Canvas
    {
        #region - - - - - - Constructor - - - - - -

        public OCRPage()
        {
            // Run before the canvas sits inside a Grid, this can leave imageElement null, so
            // getImageElement retries the lookup when the element is needed.
            setImageElement();
        }

        #endregion - - - - - - Constructor - - - - - -

        #region - - - - - - Private member variables - - - - - -

        private Image imageElement;
        private double imageScale;

        #endregion - - - - - - Private member variables - - - - - -

        #region - - - - - - Public member variables - - - - - -

        public double ImageScale
        {
            get => imageScale;
            set => imageScale = value;
        }

        #endregion - - - - - - Public member variables - - - - - -

        #region - - - - - - Protected methods - - - - - -

        protected override void OnPropertyChanged(DependencyPropertyChangedEventArgs e)
        {
            base.OnPropertyChanged(e);
            var aProp = e.Property;
            // Only ActualWidth changes from a nonzero old width are handled. Dividing by old/new
            // multiplies each child by new/old; for example, a width going from 400 to 800 gives a
            // scale of 0.5, so a child at Left 50 moves to 100.
            if (aProp != null && e.OldValue != null && e.NewValue != null && aProp.Name == "ActualWidth" &&
                (double)e.OldValue != 0)
            {
                foreach (FrameworkElement fe in Children)
                {
                    var scale = (double)e.OldValue / (double)e.NewValue;
                    if (scale != 0)
                    {
                        fe.Width = fe.ActualWidth / scale;
                        fe.Height = fe.ActualHeight / scale;
                        SetTop(fe, GetTop(fe) / scale);
                        SetLeft(fe, GetLeft(fe) / scale);
                    }
                }
            }
        }

        #endregion - - - - - - Protected methods - - - - - -

        #region - - - - - - - - Private methods - - - - - - - -

        internal void setImageElement()
        {
            // The image named CurrentPageImage is looked up in the enclosing Grid; if no Grid is
            // found, imageElement stays null.
            var parentGrid = OCRHelper.FindParent<Grid>(this);
            if (parentGrid != null)
            {
                imageElement = (Image)parentGrid.FindName("CurrentPageImage");
            }
        }

        internal Image getImageElement()
        {
            if (imageElement == null)
            {
                setImageElement();
            }
            return imageElement;
        }
        public double ScaleImage()
        {
            var scale = 1.0;

            var sourceImage = getImageElement();
            if (sourceImage != null && sourceImage.Source != null)
            {
                var ims = (BitmapSource)sourceImage.Source;
                var srcH = ims.PixelHeight;
                var srcW = ims.PixelWidth;

                // The target height is the source pixel height, so the factor maps displayed units
                // to image pixels: a 1000 px image shown 500 units tall gives 2.
                var trgH = srcH;
                var curH = sourceImage.ActualHeight;
                var curW = ActualHeight;

                if (curH != 0 && !double.IsNaN(trgH))
                {
                    scale = trgH / curH;
                }
                imageScale = scale;
            }
            return scale;
        }

        public void OCRPage_Loaded()
        {
            // Resetting to 0 marks the scale as unknown; if there is no image source, ScaleImage
            // leaves it at 0 and the children are not touched.
            imageScale = 0;
            ScaleImage();

            if (imageScale != 0)
            {
                foreach (FrameworkElement ocrComponent in Children)
                {
                    var theOCRComponent = (OCRComponent)ocrComponent.DataContext;
                    if (theOCRComponent != null && theOCRComponent.TooltipText != null && theOCRComponent.TooltipText.Length > 0)
                    {
                        ToolTip tooltip = new ToolTip();
                        tooltip.Background = Brushes.LightBlue;
                        tooltip.Content = theOCRComponent.TooltipText;
                        ocrComponent.ToolTip = tooltip;
                    }
                    // Dividing by pixels per displayed unit turns source-pixel values into
                    // displayed units; for example, Left 300 with a scale of 2 becomes 150.
                    ocrComponent.Width = ocrComponent.ActualWidth / imageScale;
                    ocrComponent.Height = ocrComponent.ActualHeight / imageScale;
                    SetTop(ocrComponent, GetTop(ocrComponent) / imageScale);
                    SetLeft(ocrComponent, GetLeft(ocrComponent) / imageScale);
                }
            }
        }
        #endregion - - - - - - Private methods - - - - - -
    }
}
