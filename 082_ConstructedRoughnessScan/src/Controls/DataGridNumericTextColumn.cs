/*
 * Restricts a DataGrid text column's editor to numeric input. When a cell enters edit mode, its
 * TextBox gets handlers that filter typed characters, undo changes that leave unparseable text,
 * reject unparseable pastes, put "0" in place of invalid text on focus loss, and turn Enter into a
 * move to the next control. Every check except the character filter goes through isDataValid,
 * which is double.TryParse under the current culture.
 */
using System.Linq;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Input;
using System.Text.RegularExpressions;

namespace ConstructedRoughnessScan.Controls
{
    public class DataGridNumericTextColumn : DataGridTextColumn
    {
        protected override object PrepareCellForEdit(FrameworkElement editingElement, RoutedEventArgs editingEventArgs)
        {
            if (editingElement is TextBox edit)
            {
                edit.SetValue(InputMethod.IsInputMethodEnabledProperty, false);
                edit.PreviewTextInput += Edit_PreviewTextInput;
                edit.LostFocus += Edit_LostFocus;
                edit.TextChanged += Edit_TextChanged;
                edit.PreviewKeyDown += Edit_PreviewKeyDown;
                DataObject.AddPastingHandler(edit, OnPaste);
            }

            return base.PrepareCellForEdit(editingElement, editingEventArgs);
        }

        private void Edit_PreviewKeyDown(object sender, KeyEventArgs e)
        {
            UIElement ui = e.OriginalSource as UIElement;
            // Marking Return as handled keeps the grid from doing its own Enter handling. Focus
            // moves to the next element in tab order instead.
            if (e.Key == Key.Return)
            {
                e.Handled = true;
                ui.MoveFocus(new TraversalRequest(FocusNavigationDirection.Next));
            }
        }

        private void Edit_TextChanged(object sender, TextChangedEventArgs e)
        {
            if (!(sender is TextBox box))
            {
                e.Handled = true;
                return;
            }

            string content = box.Text;
            // These partial entries fail double.TryParse but are kept, so a user can type a sign
            // or decimal point before the digits. If the text is left this way, Edit_LostFocus
            // turns it into "0".
            if (string.IsNullOrEmpty(content) ||
                content == "-" ||
                content == "." ||
                content == "-.")
            {
                e.Handled = false;
                return;
            }

            if (!isDataValid(content))
            {
                e.Handled = true;
                // If the text does not parse, the characters added by this change are dropped
                // wherever they were inserted.
                int caret = content.Length;
                // Changes are removed from the highest offset down, so the offsets of earlier
                // changes stay valid, and the caret ends at the lowest offset. Example: typing "."
                // at offset 3 of "1.2" gives "1.2.", which fails parsing, so the text becomes
                // "1.2" with the caret at 3.
                foreach (TextChange change in e.Changes.OrderByDescending(c => c.Offset))
                {
                    content = content.Remove(change.Offset, change.AddedLength);
                    caret = change.Offset;
                }
                box.Text = content;
                box.CaretIndex = caret;
            }
        }

        private void Edit_LostFocus(object sender, RoutedEventArgs e)
        {
            if(sender is TextBox box)
            {
                if(!isDataValid(box.Text))
                {
                    box.Text = "0";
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
                // only allow number value
                Regex regex = new Regex(@"[^0-9.-]+");
                // Handled is true, which blocks the input, when any character other than digits,
                // '.' and '-' appears. The order and count of those characters are left to the
                // TextChanged check.
                e.Handled = regex.IsMatch(e.Text);
            }
            else
            {
                e.Handled = true;
            }
        }

        private static bool isDataValid(object data)
        {
            return double.TryParse(data.ToString(), out double value);
        }
    }
}
