/*
 * Restricts DataGrid text cells to numbers while they are being edited. PrepareCellForEdit hooks
 * four handlers and a paste handler onto the editing TextBox. Keystrokes are limited to digits,
 * '.' and '-'. A change that no longer parses loses the character before the caret. Pastes that
 * don't parse are cancelled, and text still invalid when focus leaves becomes "0". Every check
 * goes through isDataValid.
 */
namespace MoveSet.Controls
{
    using System.Text.RegularExpressions;
    using System.Windows;
    using System.Windows.Controls;
    using System.Windows.Input;

    public class DataGridNumericTextColumn : DataGridTextColumn
    {
        protected override object PrepareCellForEdit(FrameworkElement editingElement,
            RoutedEventArgs editingEventArgs)
        {
            if (!(editingElement is TextBox edit))
            {
                return base.PrepareCellForEdit(editingElement, editingEventArgs);
            }

            // With the input method disabled, typed characters reach the PreviewTextInput filter
            // directly instead of arriving through IME composition.
            edit.SetValue(InputMethod.IsInputMethodEnabledProperty, false);
            edit.PreviewTextInput += this.Edit_PreviewTextInput;
            edit.LostFocus += this.Edit_LostFocus;
            edit.TextChanged += this.Edit_TextChanged;
            edit.PreviewKeyDown += this.Edit_PreviewKeyDown;

            DataObject.AddPastingHandler(edit, this.OnPaste);

            return base.PrepareCellForEdit(editingElement, editingEventArgs);
        }

        private void Edit_PreviewKeyDown(object sender, KeyEventArgs e)
        {
            UIElement originalSource = e.OriginalSource as UIElement;

            if (e.Key == Key.Return)
            {
                // Handling Enter stops the grid's own Enter processing, and focus moves on to the
                // next element instead.
                e.Handled = true;
                originalSource.MoveFocus(new TraversalRequest(FocusNavigationDirection.Next));
            }
        }

        private void Edit_TextChanged(object sender, TextChangedEventArgs e)
        {
            if (!(sender is TextBox try_text))
            {
                e.Handled = true;
                return;
            }

            string data = try_text.Text;

            // Empty text and the partial starts "-", "." and "-." don't parse yet. They are kept
            // so that a number can be typed starting from its sign or its decimal point.
            if (string.IsNullOrEmpty(data) ||
                (data == "-") || (data == ".") || (data == "-."))
            {
                e.Handled = false;
                return;
            }

            // If the text does not parse, the character just typed (before the caret) is dropped.
            // Example: "1.2." becomes "1.2". Assigning Text raises TextChanged again, and that
            // second pass is checked the same way.
            if (!isDataValid(data))
            {
                e.Handled = true;
                // With the caret at 0 there is no character before it, so the last character is
                // removed instead.
                int pos = try_text.CaretIndex > 0 ? try_text.CaretIndex - 1 : data.Length - 1;
                try_text.Text = data.Remove(pos, 1);
                try_text.CaretIndex = pos;
            }
        }

        private void Edit_LostFocus(object sender, RoutedEventArgs e)
        {
            if (sender is TextBox try_text)
            {
                if (!isDataValid(try_text.Text))
                {
                    // The partial entries kept by Edit_TextChanged, and empty text, end up here as
                    // "0".
                    try_text.Text = "0";
                }
            }
        }

        private void OnPaste(object sender, DataObjectPastingEventArgs e)
        {
            if (!isDataValid(e.SourceDataObject.GetData(DataFormats.Text)))
            {
                e.CancelCommand();
            }
        }

        private void Edit_PreviewTextInput(object sender, TextCompositionEventArgs e)
        {
            if (sender is TextBox)
            {
                Regex regex = new Regex("[^0-9.-]+");
                // Blocks input containing any character other than a digit, '.' or '-'. For
                // example, "5" passes and "e" is blocked.
                e.Handled = regex.IsMatch(e.Text);
            }
            else
            {
                e.Handled = true;
            }
        }

        private static bool isDataValid(object data)
        {
            // Parses with the current culture's number format; only success matters and the value
            // is discarded.
            return double.TryParse(data.ToString(), out _);
        }
    }
}
