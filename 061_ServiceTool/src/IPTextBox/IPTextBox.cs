/*
 * Builds an IPv4 entry from four narrow boxes in one horizontal row, with a dot after each of the
 * first three. Each box blocks any typed or pasted text that is not all digits, and MaxLength
 * stops it at three characters. Callers read and set the address through the four exposed boxes.
 */
using System.Windows;
using System.Windows.Controls;
using System.Windows.Input;

namespace IPTextBox
{
    /// <summary>
    /// An IPv4 address entry: four segment boxes (digits only, at most three each) separated by dots.
    /// </summary>
    public class IPTextBox : UserControl
    {
        public IPTextBox()
        {
            var panel = new StackPanel { Orientation = Orientation.Horizontal };
            FirstSegment = AddSegment(panel, true);
            SecondSegment = AddSegment(panel, true);
            ThirdSegment = AddSegment(panel, true);
            LastSegment = AddSegment(panel, false);
            Content = panel;
        }

        public TextBox FirstSegment { get; }

        public TextBox SecondSegment { get; }

        public TextBox ThirdSegment { get; }

        public TextBox LastSegment { get; }

        private static TextBox AddSegment(StackPanel panel, bool dotAfter)
        {
            var segment = new TextBox { Width = 36, MaxLength = 3, HorizontalContentAlignment = HorizontalAlignment.Center };
            // Setting Handled blocks the keystroke's text, so only digits reach the box.
            segment.PreviewTextInput += (sender, e) => e.Handled = !IsDigits(e.Text);
            DataObject.AddPastingHandler(segment, (sender, e) =>
            {
                // Clipboard data that is not a string, or holds any non-digit, cancels the whole
                // paste: "12a" is rejected, not trimmed to "12".
                if (!(e.DataObject.GetData(typeof(string)) is string text) || !IsDigits(text))
                {
                    e.CancelCommand();
                }
            });
            panel.Children.Add(segment);
            if (dotAfter)
            {
                panel.Children.Add(new TextBlock { Text = ".", VerticalAlignment = VerticalAlignment.Bottom });
            }
            return segment;
        }

        private static bool IsDigits(string text)
        {
            foreach (char c in text)
            {
                if (!char.IsDigit(c))
                {
                    return false;
                }
            }
            // Empty text counts as not digits, so an empty paste is cancelled too.
            return text.Length > 0;
        }
    }
}
