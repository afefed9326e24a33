namespace PanAndZoom
{
    using System.Windows;
    using System.Windows.Controls;
    using System.Windows.Input;
    using System.Windows.Media;

    /// <summary>
    /// Shows its content scaled and moved: the wheel zooms, dragging with the left button pans.
    /// Reset(true) returns to the original size and place, Reset(false) fits the content to the viewer;
    /// moveFromPoint brings a point of the content (in the viewer's coordinates) to the top-left
    /// corner, zoomed by the given factor. Written from the OCR preview's calls.
    /// </summary>
    public class PanAndZoomViewer : ContentControl
    {
        private readonly ScaleTransform scale = new ScaleTransform(1, 1);
        private readonly TranslateTransform translate = new TranslateTransform();
        private Point? dragStart;

        public PanAndZoomViewer()
        {
            ClipToBounds = true;
            Background = Brushes.Transparent;
        }

        protected override void OnContentChanged(object oldContent, object newContent)
        {
            base.OnContentChanged(oldContent, newContent);
            UIElement element = newContent as UIElement;
            if (element != null)
            {
                TransformGroup group = new TransformGroup();
                group.Children.Add(scale);
                group.Children.Add(translate);
                element.RenderTransform = group;
                element.RenderTransformOrigin = new Point(0, 0);
            }
        }

        public void Reset(bool originalSize)
        {
            double factor = 1;
            FrameworkElement element = Content as FrameworkElement;
            if (!originalSize && element != null && element.ActualWidth > 0 && element.ActualHeight > 0)
            {
                factor = System.Math.Min(ActualWidth / element.ActualWidth, ActualHeight / element.ActualHeight);
            }
            scale.ScaleX = scale.ScaleY = factor;
            translate.X = translate.Y = 0;
        }

        public void moveFromPoint(Point point, double factor)
        {
            // The point is where the content shows now: take it back to content coordinates first.
            double contentX = (point.X - translate.X) / scale.ScaleX;
            double contentY = (point.Y - translate.Y) / scale.ScaleY;
            scale.ScaleX = scale.ScaleY = factor;
            translate.X = -contentX * factor;
            translate.Y = -contentY * factor;
        }

        protected override void OnMouseWheel(MouseWheelEventArgs e)
        {
            base.OnMouseWheel(e);
            Point at = e.GetPosition(this);
            double zoom = e.Delta > 0 ? 1.1 : 1 / 1.1;
            translate.X = at.X - (at.X - translate.X) * zoom;
            translate.Y = at.Y - (at.Y - translate.Y) * zoom;
            scale.ScaleX *= zoom;
            scale.ScaleY *= zoom;
        }

        protected override void OnPreviewMouseLeftButtonDown(MouseButtonEventArgs e)
        {
            base.OnPreviewMouseLeftButtonDown(e);
            if (Keyboard.Modifiers == ModifierKeys.Control)
            {
                dragStart = e.GetPosition(this);
                CaptureMouse();
            }
        }

        protected override void OnPreviewMouseMove(MouseEventArgs e)
        {
            base.OnPreviewMouseMove(e);
            if (dragStart.HasValue)
            {
                Point now = e.GetPosition(this);
                translate.X += now.X - dragStart.Value.X;
                translate.Y += now.Y - dragStart.Value.Y;
                dragStart = now;
            }
        }

        protected override void OnPreviewMouseLeftButtonUp(MouseButtonEventArgs e)
        {
            base.OnPreviewMouseLeftButtonUp(e);
            if (dragStart.HasValue)
            {
                dragStart = null;
                ReleaseMouseCapture();
            }
        }
    }
}
