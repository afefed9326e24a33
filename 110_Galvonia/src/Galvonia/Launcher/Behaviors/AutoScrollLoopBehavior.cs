/*
 * Scrolls the TextBlock inside a ScrollViewer upward in an endless loop once the text is taller
 * than the viewer. The behavior hides the scrollbar and watches every layout pass. On the first
 * pass where the text overflows, it duplicates the text and animates an attached VerticalOffset
 * property. That property's change callback passes each animated value to ScrollToVerticalOffset.
 */
using System;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Interactivity;
using System.Windows.Media.Animation;

namespace Galvonia.Launcher.Behaviors
{
    public class AutoScrollLoopBehavior : Behavior<ScrollViewer>
    {
        public double ContentHeight { get; set; }
        public bool IsScrolling { get; set; }
        /// <summary>
        /// Attached so that it can be animated, because the ScrollViewer's own VerticalOffset is
        /// read-only; the callback applies each value by scrolling.
        /// </summary>
        public static DependencyProperty VerticalOffsetProperty = DependencyProperty.RegisterAttached("VerticalOffset", typeof(double), typeof(AutoScrollLoopBehavior), new UIPropertyMetadata(0.0, OnVerticalOffsetChanged));
        public ScrollViewer Object { get; set; }

        public static void OnVerticalOffsetChanged(DependencyObject d, DependencyPropertyChangedEventArgs e)
        {
            var scrollViewer = d as ScrollViewer;
            scrollViewer?.ScrollToVerticalOffset((double)e.NewValue);
        }

        public static void SetVerticalOffset(FrameworkElement target, double value)
        {
            target.SetValue(AutoScrollLoopBehavior.VerticalOffsetProperty, value);
        }

        public static double GetVerticalOffset(FrameworkElement target)
        {
            return (double)target.GetValue(AutoScrollLoopBehavior.VerticalOffsetProperty);
        }

        protected override void OnAttached()
        {
            Object = AssociatedObject;

            AssociatedObject.VerticalScrollBarVisibility = ScrollBarVisibility.Hidden;
            AssociatedObject.LayoutUpdated += OnLayoutUpdated;
            base.OnAttached();
        }

        protected override void OnDetaching()
        {
            AssociatedObject.LayoutUpdated -= OnLayoutUpdated;
            base.OnDetaching();
        }

        private void OnLayoutUpdated(object sender, EventArgs e)
        {
            var textBlock = AssociatedObject.Content as TextBlock;

            if (textBlock == null)
                return;

            if (Object.ActualHeight == 0)
                return;

            // LayoutUpdated fires on every layout pass, so IsScrolling makes this setup run only
            // once; without it each pass would double the text again.
            if (!IsScrolling && textBlock.ActualHeight > AssociatedObject.ActualHeight)
            {
                IsScrolling = true;

                // Two copies separated by blank lines: scrolling to the start of the second copy
                // shows the same picture as offset 0, so when the animation restarts there is no
                // visible jump.
                textBlock.Text = textBlock.Text + Environment.NewLine + Environment.NewLine + Environment.NewLine;
                textBlock.Text += textBlock.Text;
                textBlock.UpdateLayout();
                ContentHeight = textBlock.ActualHeight;

                // With a at 0 and b at 1 the lerp is just ContentHeight/50, so 1000 units of
                // doubled text gives a 20 second cycle, about 50 units per second.
                var duration = lerp(0, 1, ContentHeight/50);

                var roundedDuration = Math.Round(duration);
                DoubleAnimation da = new DoubleAnimation
                {
                    From = 0,
                    To = ContentHeight/2 - 8,

                    Duration = new Duration(new TimeSpan(0, 0, (int) roundedDuration)),
                    RepeatBehavior = RepeatBehavior.Forever
                };

                Object.BeginAnimation(VerticalOffsetProperty, da);
            }
        }

        private double lerp(double a, double b, double f)  
        {
            return a * (1.0 - f) + b * f;
        }
    }
}
