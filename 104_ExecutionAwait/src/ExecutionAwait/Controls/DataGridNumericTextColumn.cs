using System;
using System.Collections.Generic;
using System.Linq;


using System.Windows;
using System.Windows.Controls;
using System.Windows.Input;
using System.Text.RegularExpressions;
using System.Windows.Automation;

namespace ExecutionAwait.Controls
{
    public class DataGridNumericTextColumn : DataGridTextColumn
    {
        protected override object PrepareCellForEdit(FrameworkElement editingElement, RoutedEventArgs editingEventArgs)
        {
            TextBox _element = editingElement as TextBox;
            if (_element == null)
            {
                return base.PrepareCellForEdit(editingElement, editingEventArgs);
            }

            // Turning off the input method keeps IME composition from sending text that bypasses
            // the preview filter.
            InputMethod.SetIsInputMethodEnabled(_element, false);
            _element.PreviewTextInput += Edit_PreviewTextInput;
            _element.LostFocus += Edit_LostFocus;
            _element.TextChanged += Edit_TextChanged;
            _element.PreviewKeyDown += Edit_PreviewKeyDown;
            // Pasted text skips PreviewTextInput, so it is checked separately and the whole paste
            // refused if it does not parse as a number.
            DataObject.AddPastingHandler(_element, OnPaste);

            return base.PrepareCellForEdit(editingElement, editingEventArgs);
        }

        private void Edit_PreviewKeyDown(object sender, KeyEventArgs e)
        {
            UIElement RowContent = e.OriginalSource as UIElement;
            if (e.Key == Key.Return)
            {
                // Marking Return handled stops the grid committing and moving down a row; focus
                // moves to the next cell instead.
                e.Handled = true;
                // Note: DataGrid supports Tab traversal.
                RowContent.MoveFocus(new TraversalRequest(FocusNavigationDirection.Next));
            }
        }

        private void Edit_TextChanged(object sender, TextChangedEventArgs e)
        {
            TextBox element = sender as TextBox;
            if ( element == null)
            {
                e.Handled = true;
                return;
            }

            string data = element.Text;
            // Important: do not remove these. these expand cell editing from strictly onetime entry
            // to allowing intermediary data that applies to X,x,Y,y.Z and z
            // if you delete these, when you try to enter a number such as -5, 
            // you first type -, which fails the validation partitioning
            // you can not complete the action by typing in the 5 and have -5,
            // .5 for example, the first `.` is not accepted. It must have another character to proceed.
            if (String.IsNullOrEmpty(data)
                || data == "-"
                || data == "."
                || data == "-.")
            {
                // These partial entries do not parse as numbers yet but are needed to type values
                // like -5 or .5, so they are let through.
                e.Handled = false;
                return;
            }

            if (!isDataValid(data))
            {
                e.Handled = true;
                // The characters just added are dropped where they were inserted; "1-2" becomes "12".
                TextChange added = e.Changes.FirstOrDefault(c => c.AddedLength > 0);
                if (added != null)
                {
                    element.Text = data.Remove(added.Offset, added.AddedLength);
                    element.CaretIndex = added.Offset;
                }
                else
                {
                    element.Text = data.Remove(data.Length - 1);
                }
            }
        }

        private void Edit_LostFocus(object sender, RoutedEventArgs e)
        {
            TextBox textBox = sender as TextBox;
            // Quality of Life: set a zero value if not data is present upon ending edit.
            if (textBox != null && (!isDataValid(textBox.Text)))
            {
                // Any text that still does not parse on leaving, including the partial "-" or ".",
                // is replaced by 0.
                textBox.Text = "0";
            }
        }

        private void OnPaste(object sender, DataObjectPastingEventArgs e)
        {
            object textClipboard = e.SourceDataObject.GetData(DataFormats.Text);
            if (!isDataValid(textClipboard))
            {
                e.CancelCommand();
            }
        }

        private void Edit_PreviewTextInput(object sender, TextCompositionEventArgs e)
        {
            if (sender is TextBox)
            {
                // Only digits, '.' and '-' pass; positions and counts are not checked here, so
                // "1-2" gets through and is trimmed by the text-changed check.
                Regex regex = new Regex("[^0-9.-]+");
                e.Handled = regex.IsMatch(e.Text);
            }
            else
            {
                // not a cell edit event.
                e.Handled = true;
            }
        }

        private static bool isDataValid(object data)
        {
            double val;
            // Uses the current culture, so where the decimal separator is a comma, text with '.'
            // may parse differently or fail.
            return double.TryParse(data.ToString(), out val);
        }

    }
}
