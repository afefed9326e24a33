/*
 * Defines an attached IsClose flag that turns a Button into a close button. Setting it true
 * subscribes a Click handler. That handler walks up the visual tree to the first Window, runs the
 * button's Command with a null parameter, clears the Command, closes the window and marks the
 * click handled. Setting it false unsubscribes the handler.
 */
using System.Windows;
using System.Windows.Controls;
using System.Windows.Media;

namespace MoveSet.Behaviors
{
    public class WindowCloseButton : DependencyObject
    {
        public static readonly DependencyProperty IsCloseProperty =
            DependencyProperty.RegisterAttached("IsClose", typeof(bool), typeof(WindowCloseButton), new PropertyMetadata(OnIsCancelChanged));

        private static void OnIsCancelChanged(DependencyObject i_D, DependencyPropertyChangedEventArgs i_E)
        {
            if (i_D is not Button button)
                return;

            // The old handler is removed before the new one is added, so toggling the flag never
            // attaches Button_Click twice.
            if ((bool)i_E.OldValue)
                button.Click -= Button_Click;

            if ((bool)i_E.NewValue)
                button.Click += Button_Click;
        }

        private static void Button_Click(object sender, RoutedEventArgs e)
        {
            var button = sender as Button;

            for (var dependencyObject = VisualTreeHelper.GetParent(button); dependencyObject != null; dependencyObject = VisualTreeHelper.GetParent(dependencyObject))
            {
                if (dependencyObject is Window window)
                {
                    if (button.Command != null)
                    {
                        button.Command.Execute(null);
                        // Clearing Command means the button's own command invocation, which
                        // follows the Click event, finds nothing to run, so the command runs once.
                        button.Command = null;
                    }

                    (window as Window).Close();
                    e.Handled = true;
                    break;
                }
            }
        }

        public static void SetIsClose(DependencyObject obj, bool value)
        {
            obj.SetValue(IsCloseProperty, value);
        }
    }
}
