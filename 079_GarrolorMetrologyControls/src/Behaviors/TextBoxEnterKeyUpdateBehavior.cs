/*
 * Hooks KeyDown while attached. On Return it moves keyboard focus to the next element in tab
 * order, so the TextBox loses focus and bindings that update on focus loss push their value.
 */
using System.Windows.Controls;
using System.Windows.Input;
using System.Windows.Interactivity;

namespace Garrolor.Metrology.Controls.Behaviors
{
    /// <summary>
    /// TextBoxEnterKeyUpdateBehavior
    /// Moves the focus to the next element when Return is pressed, so that the TextBox bindings update.
    /// </summary>
    public class TextBoxEnterKeyUpdateBehavior : Behavior<TextBox>
    {
        protected override void OnAttached()
        {
            // With no associated TextBox there is nothing to hook, so base.OnAttached is skipped
            // as well.
            if (AssociatedObject == null)
                return;

            base.OnAttached();

            AssociatedObject.KeyDown += AssociatedObject_KeyDown;
        }


        protected override void OnDetaching()
        {
            if (AssociatedObject == null)
                return;

            AssociatedObject.KeyDown -= AssociatedObject_KeyDown;

            base.OnDetaching();
        }

        private void AssociatedObject_KeyDown(object sender, KeyEventArgs e)
        {
            var xTextbox = sender as TextBox;
            if (xTextbox == null)
                return;

            if (e.Key != Key.Return)
                return;

            if (e.Key == Key.Return)
            {
                // The key event is not marked handled, so other KeyDown handlers on the TextBox
                // still receive Return.
                xTextbox.MoveFocus(new TraversalRequest(FocusNavigationDirection.Next));
            }
        }
    }
}
