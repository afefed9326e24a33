/*
 * Lets XAML mark a button as a close button through an attached IsClose flag. Setting the flag to
 * true subscribes a shared static Click handler, and setting it back to false removes it. On
 * click, the handler climbs the visual tree to the nearest Window, runs the button's command once
 * and closes that window.
 */
using System.Windows;
using System.Windows.Controls;
using System.Windows.Media;

namespace SurfaceScan.Behaviors
{
    public class WindowCloseButton : DependencyObject
    {
        public static readonly DependencyProperty IsCloseProperty = DependencyProperty.RegisterAttached(name: "IsClose"
                                                                                                        , propertyType: typeof(bool)
                                                                                                        , ownerType: typeof(WindowCloseButton)
                                                                                                        , defaultMetadata: new PropertyMetadata(new PropertyChangedCallback(OnIsCancelChanged)));

        private static void OnIsCancelChanged(DependencyObject i_D, DependencyPropertyChangedEventArgs i_E)
        {
            if (!(i_D is Button btn))
                return;

            // The callback fires only on a real change of value, so each change either
            // unsubscribes or subscribes, never both.
            if ((bool)i_E.OldValue)
                btn.Click -= Button_Click;

            if ((bool)i_E.NewValue)
                btn.Click += Button_Click;
        }

        private static void Button_Click(object sender, RoutedEventArgs e)
        {
            var btn = sender as Button;

            for (var o = VisualTreeHelper.GetParent(btn); null != o; o = VisualTreeHelper.GetParent(o))
            {
                if (o is Window win)
                {
                    if (btn.Command != null)
                    {
                        btn.Command.Execute(null);
                        // WPF runs a button's Command after its Click handlers, so clearing it
                        // here stops the command from running a second time; the button has no
                        // command afterwards.
                        btn.Command = null;
                    }
                    win.Close();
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
