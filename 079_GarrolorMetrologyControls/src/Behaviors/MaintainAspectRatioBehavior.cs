/*
 * Sizes a Panel to the aspect ratio given by AspectRatioWidth and AspectRatioHeight. Changing
 * either of those two properties, or attaching the behavior, runs UpdateSize. UpdateSize sets the
 * shorter side to IdealHeight or IdealWidth and computes the other side from the ratio. IdealWidth
 * and IdealHeight register no change callback, so a new value for them takes effect only at the
 * next ratio change or attach.
 */
using System.ComponentModel;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Interactivity;

namespace Garrolor.Metrology.Controls.Behaviors
{
    public class MaintainAspectRatioBehavior : Behavior<Panel>
    {
        public double AspectRatioWidth
        {
            get { return (double) GetValue(AspectRatioWidthProperty); }
            set { SetValue(AspectRatioWidthProperty, value); }
        }

        public static readonly DependencyProperty AspectRatioWidthProperty =
            DependencyProperty.Register("AspectRatioWidth", typeof(double), typeof(MaintainAspectRatioBehavior),
                new UIPropertyMetadata(SizeChanged));

        public double AspectRatioHeight
        {
            get { return (double) GetValue(AspectRatioHeightProperty); }
            set { SetValue(AspectRatioHeightProperty, value); }
        }

        public static readonly DependencyProperty AspectRatioHeightProperty =
            DependencyProperty.Register("AspectRatioHeight", typeof(double), typeof(MaintainAspectRatioBehavior),
                new UIPropertyMetadata(SizeChanged));

        /// <summary>
        /// Both ratio properties share this static change callback. It reaches the instance through
        /// the DependencyObject argument and does nothing in the designer.
        /// </summary>
        private static void SizeChanged(DependencyObject d, DependencyPropertyChangedEventArgs e)
        {

            if (DesignerProperties.GetIsInDesignMode(d))
                return;



            if (d == null)
                return;

            var xThis = d as MaintainAspectRatioBehavior;
            xThis.UpdateSize();
        }

        private void UpdateSize()
        {
            // A zero on either side would give a ratio of zero or infinity, so sizing waits until
            // both sides are set.
            if (AspectRatioHeight == 0 || AspectRatioWidth == 0)
                return;

            // Ratio properties can be set before the behavior is attached; OnAttached repeats the
            // update once AssociatedObject exists.
            if (AssociatedObject == null)
                return;


            var xRatio = (double)AspectRatioWidth / (double)AspectRatioHeight;

            // Example: 16 by 9 gives about 1.78, so with IdealHeight 90 the panel becomes 160 wide
            // and 90 high. A ratio of exactly 1 takes the else branch and gives a square whose
            // sides equal IdealWidth.
            if (xRatio > 1)
            {
                // Width is Major Axis, Set the height to the IdealHeight and maintain the ratio
                
                AssociatedObject.Height = IdealHeight;
                AssociatedObject.Width = IdealHeight * xRatio;
            }
            else
            {
                // Height is the Major Axis, Set the Width to the IdealWidth and maintain the ratio
                AssociatedObject.Width = IdealWidth;
                AssociatedObject.Height = IdealWidth / xRatio;
            }
        }

        public double IdealWidth
        {
            get { return (double) GetValue(IdealWidthProperty); }
            set { SetValue(IdealWidthProperty, value); }
        }

        public static readonly DependencyProperty IdealWidthProperty =
            DependencyProperty.Register("IdealWidth", typeof(double), typeof(MaintainAspectRatioBehavior),
                new UIPropertyMetadata(null));

        public double IdealHeight
        {
            get { return (double) GetValue(IdealHeightProperty); }
            set { SetValue(IdealHeightProperty, value); }
        }

        public static readonly DependencyProperty IdealHeightProperty =
            DependencyProperty.Register("IdealHeight", typeof(double), typeof(MaintainAspectRatioBehavior),
                new UIPropertyMetadata(null));


        protected override void OnAttached()
        {
            base.OnAttached();
            if (!DesignerProperties.GetIsInDesignMode(this))
                UpdateSize();

        }

    }
}
