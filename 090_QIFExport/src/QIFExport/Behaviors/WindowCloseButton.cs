/*
 * Lets XAML mark a Button as a close button through the attached IsClose property. Turning the
 * property on subscribes a Click handler, and turning it off removes it. On click, the handler
 * finds the button's nearest ancestor Window, runs the button's command and closes that window.
 */
using System.Windows;
using System.Windows.Controls;
using System.Windows.Media;

namespace QIFExport.Behaviors
{
    public class WindowCloseButton : DependencyObject
    {
        public static readonly DependencyProperty IsCloseProperty =
            DependencyProperty.RegisterAttached("IsClose", typeof(bool), typeof(WindowCloseButton), 
                new PropertyMetadata(OnIsCancelChanged));

        private static void OnIsCancelChanged(DependencyObject i_D, DependencyPropertyChangedEventArgs i_E)
        {
            if (!(i_D is Button button))
            {
                return;
            }

            // Old and new values are handled separately, so switching false to true adds the
            // handler once and switching true to false removes it.
            if ((bool) i_E.OldValue)
            {
                button.Click -= Button_Click;
            }

            if ((bool) i_E.NewValue)
            {
                button.Click += Button_Click;
            }
        }

        private static void Button_Click(object sender, RoutedEventArgs e)
        {
            var btn = sender as Button;

            // If no Window ancestor is found, the click does nothing.
            for (var obj = VisualTreeHelper.GetParent(btn); obj != null; obj = VisualTreeHelper.GetParent(obj))
            {
                if (obj is Window window)
                {
                    if (btn.Command != null)
                    {
                        btn.Command.Execute(null);
                        // Clearing the command after running it keeps the button's own command
                        // invocation, which follows the Click event, from running it a second
                        // time.
                        btn.Command = null;
                    }

                    window.Close();
                    e.Handled = true;
                    return;
                }
            }
        }

        public static void SetIsClose(DependencyObject obj, bool value)
        {
            obj.SetValue(IsCloseProperty, value);
        }
    }
}
