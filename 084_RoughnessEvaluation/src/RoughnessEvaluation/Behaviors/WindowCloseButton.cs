using System.Windows;
using System.Windows.Controls;
using System.Windows.Media;//for VisualTreeHelper

namespace RoughnessEvaluation.Behaviors
{

    /// <summary>
    /// Attached IsClose property that turns a button into a close button for the window containing
    /// it.
    /// </summary>
    public class WindowCloseButton : DependencyObject
    {
        /// <summary>
        /// The is close property
        /// </summary>
        public static readonly DependencyProperty IsCloseProperty =               DependencyProperty.RegisterAttached("IsClose",typeof(bool),typeof(WindowCloseButton),new PropertyMetadata(OnIsCancelChanged));

        /// <summary>
        /// Called when [is cancel changed].
        /// </summary>
        /// <param name="i_D">The i d.</param>
        /// <param name="i_E">The <see cref="DependencyPropertyChangedEventArgs"/> instance containing the event data.</param>
        static void OnIsCancelChanged(DependencyObject i_D, DependencyPropertyChangedEventArgs i_E)
        {
            Button button = i_D as Button;
            if (button == null)
            {
                return;
            }
            // Only real value changes reach this callback, so setting true twice still subscribes
            // once, and setting false unsubscribes.
            if ((bool)i_E.OldValue)
            {
                button.Click -= Button_Click;
            }
            if ((bool)i_E.NewValue)
            {
                button.Click += Button_Click;
            }
        }

        /// <summary>
        /// Handles the Click event of the Button control.
        /// </summary>
        /// <param name="sender">The source of the event.</param>
        /// <param name="e">The <see cref="RoutedEventArgs"/> instance containing the event data.</param>
        private static void Button_Click(object sender, RoutedEventArgs e)
        {
            Button button = sender as Button;
            // Walks up the visual tree to the nearest Window. If there is none, the click stays
            // unhandled and nothing closes.
            for (DependencyObject obj = VisualTreeHelper.GetParent(button); obj != null; obj = VisualTreeHelper.GetParent(obj))
            {
                if (obj is Window)
                {
                    if (button.Command != null)
                    {
                        // The command runs with a null parameter before the window closes. It is
                        // then cleared so this button cannot run it again.
                        button.Command.Execute(null);
                        button.Command = null;
                    }
                    (obj as Window).Close();
                    e.Handled = true;
                    return;
                }
            }
        }

        /// <summary>
        /// Sets the is close.
        /// </summary>
        /// <param name="obj">The object.</param>
        /// <param name="value">if set to <c>true</c> [value].</param>
        public static void SetIsClose(DependencyObject obj, bool value)
        {
            obj.SetValue(IsCloseProperty, value);
        }

    }

}
