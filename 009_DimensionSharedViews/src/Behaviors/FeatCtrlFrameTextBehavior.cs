/*
 * Makes a TextBox take focus when it becomes visible and collapse itself when Return is pressed or
 * focus is lost, so it works as an in-place editor that closes on commit.
 */
using System.Windows;
using System.Windows.Input;
using System.Windows.Interactivity;

namespace DimensionSharedViews.Behaviors
{
    public class FeatCtrlFrameTextBehavior : Behavior<System.Windows.Controls.TextBox>
    {
        protected override void OnAttached()
        {
            base.OnAttached();
            if (AssociatedObject == null)
            {
                return;
            }

            AssociatedObject.LostFocus += AssociatedObject_LostFocus;
            AssociatedObject.KeyDown += AssociatedObject_KeyDown;
            AssociatedObject.IsVisibleChanged += AssociatedObject_IsVisibleChanged;
        }

        void AssociatedObject_IsVisibleChanged(object sender, DependencyPropertyChangedEventArgs i_e)
        {
            // Focus is requested only once the box is loaded; a visibility change before that
            // moves no focus.
            if ((bool)i_e.NewValue && AssociatedObject.IsLoaded)
            {
                AssociatedObject.Focus();
            }
        }

        protected override void OnDetaching()
        {
            base.OnDetaching();
            AssociatedObject.LostFocus -= AssociatedObject_LostFocus;
            AssociatedObject.KeyDown -= AssociatedObject_KeyDown;
        }

        void AssociatedObject_KeyDown(object sender, KeyEventArgs i_e)
        {
            if (i_e.Key == Key.Return)
            {
                // Only Return closes the editor; this handler leaves every other key, Escape
                // included, to the TextBox.
                AssociatedObject.Visibility = Visibility.Collapsed;
            }
        }

        void AssociatedObject_LostFocus(object sender, RoutedEventArgs e)
        {
            AssociatedObject.Visibility = Visibility.Collapsed;
        }
    }
}
