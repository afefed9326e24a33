/*
 * Offers an attached bool property, Enable, that makes a text box or password box select all of
 * its content when it gets focus. Setting Enable to true on a FrameworkElement subscribes a
 * GotFocus handler that selects the text and a PreviewMouseDown handler that moves focus itself;
 * setting it to false removes both handlers.
 */
using System.Windows;
using System.Windows.Controls;
using System.Windows.Input;
using DependencyObject = System.Windows.DependencyObject;

namespace UserControls.Behaviors
{
    /// <summary>
    /// https://stackoverflow.com/a/8729567
    /// </summary>
    public class SelectAllFocusBehavior
    {
        /// <summary>
        /// Defaults to false; OnEnableChanged runs only when the value actually changes, so setting
        /// true twice subscribes once.
        /// </summary>
        public static readonly DependencyProperty EnableProperty = DependencyProperty.RegisterAttached(
            name: "Enable",
            propertyType: typeof(bool),
            ownerType: typeof(SelectAllFocusBehavior),
            defaultMetadata: new FrameworkPropertyMetadata(
                defaultValue: false,
                propertyChangedCallback: OnEnableChanged
            )
        );

        public static bool GetEnable(FrameworkElement frameworkElement)
        {
            return (bool)frameworkElement.GetValue(dp: EnableProperty);
        }

        public static void SetEnable(FrameworkElement frameworkElement, bool value)
        {
            frameworkElement.SetValue(dp: EnableProperty, value: value);
        }

        private static void OnEnableChanged(DependencyObject d, DependencyPropertyChangedEventArgs e)
        {
            if (!(d is FrameworkElement frameworkElement))
            {
                return;
            }

            if (!(e.NewValue is bool))
            {
                return;
            }

            if ((bool)e.NewValue)
            {
                frameworkElement.GotFocus += SelectAll;
                frameworkElement.PreviewMouseDown += IgnoreMouseButton;
            }
            else
            {
                frameworkElement.GotFocus -= SelectAll;
                frameworkElement.PreviewMouseDown -= IgnoreMouseButton;
            }
        }

        private static void SelectAll(object sender, RoutedEventArgs e)
        {
            // GotFocus bubbles, so OriginalSource is the element that took focus, which may be a
            // child box inside the element that carries the property.
            if (!(e.OriginalSource is FrameworkElement frameworkElement))
            {
                return;
            }

            if (frameworkElement is TextBox textBox)
            {
                textBox.SelectAll();
            }
            else if (frameworkElement is PasswordBox passwordBox)
            {
                passwordBox.SelectAll();
            }
        }

        private static void IgnoreMouseButton(object sender, MouseButtonEventArgs e)
        {
            if (!(sender is FrameworkElement frameworkElement))
            {
                return;
            }

            // A click into an unfocused element is swallowed so it cannot place the caret and undo
            // the selection; Focus() then raises GotFocus, which selects all. Once focus is
            // inside, clicks pass through normally.
            if (!frameworkElement.IsKeyboardFocusWithin)
            {
                e.Handled = true;
                frameworkElement.Focus();
            }
        }
    }
}
