/*
 * Restricts a TextBox to numeric text and reformats it when editing ends. For typing and pasting,
 * it builds the text the edit would produce and matches it against RegularExpression, whose shape
 * depends on AllowNegativeValues and AllowDecimals; an edit that fails is blocked. Losing focus or
 * pressing Return runs LostFocusHandler. That handler clamps to MinValue and MaxValue, trims
 * zeros, then applies LeadingZeroes, PaddingZeroes and the sign. Getting focus selects all text,
 * and the first click into an unfocused box only focuses it, so that selection stays.
 */
using System;
using System.Globalization;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Input;
using System.Windows.Interactivity;
using System.Text.RegularExpressions;

namespace Garrolor.Metrology.Controls.Behaviors
{
    public class TextBoxNumbersOnlyBehavior : Behavior<TextBox>
    {
        #region Fields

        /// <summary>
        /// This is the only decimal separator accepted, and parsing uses the invariant culture to
        /// match it. RegularExpression escapes it with a single backslash, which suits one
        /// character.
        /// </summary>
        string separator = ".";
        
        private string RegularExpression
        {
            get
            {
                // With both flags on, this yields ^[-]?[0-9]*\.?[0-9]*$, which also matches
                // partial input such as an empty string, "-", "." or "-12.".
                string xRegEx = "^";
                if(AllowNegativeValues)
                {
                    xRegEx += "[-]?";
                }
                xRegEx += "[0-9]*";
                if(AllowDecimals)
                {
                    string xSep = "\\";
                    xRegEx = xRegEx + xSep + separator + "?";
                }
                xRegEx += "[0-9]*$";

                return xRegEx;
            }
        }
        #endregion

        #region Properties

        public int LeadingZeroes
        {
            get { return (int)GetValue(LeadingZeroesProperty); }
            set { SetValue(LeadingZeroesProperty, value); }
        }

        public static readonly DependencyProperty LeadingZeroesProperty =
            DependencyProperty.Register("LeadingZeroes", typeof(int), typeof(TextBoxNumbersOnlyBehavior), new UIPropertyMetadata(0));

        public int PaddingZeroes
        {
            get { return (int)GetValue(PaddingZeroesProperty); }
            set { SetValue(PaddingZeroesProperty, value); }
        }

        public static readonly DependencyProperty PaddingZeroesProperty =
            DependencyProperty.Register("PaddingZeroes", typeof(int), typeof(TextBoxNumbersOnlyBehavior), new UIPropertyMetadata(0));

        public double MinValue
        {
            get { return (double)GetValue(MinValueProperty); }
            set { SetValue(MinValueProperty, value); }
        }

        public static readonly DependencyProperty MinValueProperty =
            DependencyProperty.Register("MinValue", typeof(double), typeof(TextBoxNumbersOnlyBehavior), new UIPropertyMetadata(Double.MinValue));

        public double MaxValue
        {
            get { return (double)GetValue(MaxValueProperty); }
            set { SetValue(MaxValueProperty, value); }
        }

        public static readonly DependencyProperty MaxValueProperty =
            DependencyProperty.Register("MaxValue", typeof(double), typeof(TextBoxNumbersOnlyBehavior), new UIPropertyMetadata(Double.MaxValue));

        public bool AllowNegativeValues
        {
            get { return (bool)GetValue(AllowNegativeValuesProperty); }
            set { SetValue(AllowNegativeValuesProperty, value); }
        }

        public static readonly DependencyProperty AllowNegativeValuesProperty =
            DependencyProperty.Register("AllowNegativeValues", typeof(bool), typeof(TextBoxNumbersOnlyBehavior), new UIPropertyMetadata(true));

        public bool AllowDecimals
        {
            get { return (bool)GetValue(AllowDecimalsProperty); }
            set { SetValue(AllowDecimalsProperty, value); }
        }

        public static readonly DependencyProperty AllowDecimalsProperty =
            DependencyProperty.Register("AllowDecimals", typeof(bool), typeof(TextBoxNumbersOnlyBehavior), new UIPropertyMetadata(true));
        #endregion

        #region Overrides
        protected override void OnAttached()
        {
            base.OnAttached();
            AssociatedObject.PreviewTextInput += PreviewTextInputHandler;
            AssociatedObject.LostFocus += LostFocusHandler;
            AssociatedObject.KeyDown += PressEnterHandler;
            AssociatedObject.GotFocus += GotFocusHandler;
            AssociatedObject.PreviewMouseLeftButtonDown += SelectivelyHandleMouseButton;
            DataObject.AddPastingHandler(AssociatedObject, PastingHandler);
        }

        protected override void OnDetaching()
        {
            base.OnDetaching();
            AssociatedObject.PreviewTextInput -= PreviewTextInputHandler;
            AssociatedObject.LostFocus -= LostFocusHandler;
            AssociatedObject.KeyDown -= PressEnterHandler;
            AssociatedObject.GotFocus -= GotFocusHandler;
            AssociatedObject.PreviewMouseLeftButtonDown -= SelectivelyHandleMouseButton;
            DataObject.RemovePastingHandler(AssociatedObject, PastingHandler);
        }
        #endregion
        
        #region Event Handlers

        private void GotFocusHandler(object sender, RoutedEventArgs e)
        {
            AssociatedObject.SelectAll();
        }

        private void SelectivelyHandleMouseButton(object sender, MouseButtonEventArgs e)
        {
            var xTextBox = sender as TextBox;
            if (xTextBox != null && !xTextBox.IsKeyboardFocusWithin)
            {
                // TextBoxView is the element that draws the text inside a WPF TextBox, and it is
                // matched by type name. Handling the press stops the click from placing the caret,
                // and Focus raises GotFocus, which selects all.
                if(e.OriginalSource.GetType().Name == "TextBoxView")
                {
                    e.Handled = true;
                    xTextBox.Focus();
                }
            }
        }

        private void PressEnterHandler(object sender, KeyEventArgs e)
        {
            if (e.Key == Key.Return)
            {
                // Reformats on Return without leaving the box; LostFocusHandler never reads the
                // null event args.
                LostFocusHandler(sender, null);
            }
        }

        private void LostFocusHandler(object sender, RoutedEventArgs e)
        {
            string xCleanedField = AssociatedObject.Text;
            double xTempVal = 0;

            // A failed parse leaves 0, so unparseable text is never clamped but still goes through
            // the trimming below. Clamping replaces the text, e.g. MinValue 10 turns "3" into
            // "10".
            double.TryParse(xCleanedField, NumberStyles.Any, CultureInfo.InvariantCulture, out xTempVal);
            
            if(xTempVal < MinValue)
            {
                xCleanedField = MinValue.ToString(CultureInfo.InvariantCulture);
            }

            if (xTempVal > MaxValue)
            {
                xCleanedField = MaxValue.ToString(CultureInfo.InvariantCulture);
            }

            // The sign is taken off and put back later so that zero trimming sees digits only.
            // Input validation allows '-' only at the start.
            bool xIsNeg = xCleanedField.Contains("-");

            if(xIsNeg)
            {
                xCleanedField = xCleanedField.Remove(0, 1);
            }

            // Find the location of the separator. It should not be possible to have more than 1 separator.
            int xIndex = xCleanedField.IndexOf(separator, StringComparison.Ordinal);

            // Worked example with LeadingZeroes 3 and PaddingZeroes 2. Without its sign,
            // "-007.500" becomes "007.500", then "7.500" here, then "7.5" after the trailing trim.
            // Leading zeroes give "007.5", the sign gives "-007.5" and padding gives "-007.50".
            // Trailing zeros are trimmed only when a separator exists, so "100" keeps its zeros.
            xCleanedField = xCleanedField.TrimStart(new[] {'0'});
            
            // if xIndex != -1, it will only be 1
            // remove the trailing zeroes after the separator (if there is one)
            if (xIndex != -1) { xCleanedField = xCleanedField.TrimEnd(new[] { '0' }); }

            // if there's nothing left after trimming the zeroes, set xCleanedField to "0"
            if (string.IsNullOrWhiteSpace(xCleanedField) || xCleanedField == separator) { xCleanedField = "0"; }

            // get the new position of the separator
            xIndex = xCleanedField.IndexOf(separator, StringComparison.Ordinal);
            
            // add the leading zeroes if it's supposed to
            if (xIndex == -1 && LeadingZeroes > 0 && xCleanedField.Length < LeadingZeroes)
            {
                // A whole number is padded to LeadingZeroes digits in total, e.g. "7" with 3
                // becomes "007".
                xCleanedField = xCleanedField.Insert(0, new string('0', LeadingZeroes - xCleanedField.Length));
            }
            else if (xIndex != -1 && xIndex < LeadingZeroes)
            {
                // xIndex is the count of digits before the separator, so "7.5" with 3 gains two
                // zeroes.
                xCleanedField = xCleanedField.Insert(0, new string('0', LeadingZeroes - xIndex));
            }

            // If the value is just 0, don't allow negatives. "-0" should just be "0"
            // the value should also not parse to "0" if the final value contains any non-zero numbers
            // not including the separator. (e.g. ".00000" should not be "0")
            Regex xRegex = new Regex(@"^[^123456789]*$", RegexOptions.IgnoreCase);
            // The check runs after leading zeroes are added, so a zero value padded to "000" still
            // counts as zero and gets no minus sign.
            bool xHasOnlyZeroes = xRegex.IsMatch(xCleanedField);
            if (xIsNeg && !xHasOnlyZeroes)
            {
                xCleanedField = xCleanedField.Insert(0, "-");
            }

            // Find the location of the separator again
            xIndex = xCleanedField.IndexOf(separator, StringComparison.Ordinal);

            // add the trailing zeroes
            if(PaddingZeroes != 0)
            {
                // xIndex + 1 never exceeds the length, so with a separator this branch runs for
                // any positive PaddingZeroes. Math.Max then adds nothing when enough decimals are
                // already present.
                if (xIndex != -1 && xIndex + 1 - xCleanedField.Length < PaddingZeroes)
                {
                    int xPad = Math.Max(PaddingZeroes - (xCleanedField.Length - (xIndex + 1)), 0);
                    xCleanedField = xCleanedField.Insert(xCleanedField.Length, new string('0', xPad));
                }
                else if (xIndex == -1 && PaddingZeroes > 0)
                {
                    // A whole number gains a separator and PaddingZeroes zeroes, e.g. "42" with 2
                    // becomes "42.00".
                    xCleanedField += separator;
                    xCleanedField = xCleanedField.Insert(xCleanedField.Length, new string('0', PaddingZeroes));
                }
            }

            // remove the separator if the separator is the last character in the string
            if (xIndex == xCleanedField.Length-1)
            {
                xCleanedField = xCleanedField.Remove(xCleanedField.Length-1);
            }

            AssociatedObject.Text = xCleanedField;
        }

        private void PreviewTextInputHandler(object sender, TextCompositionEventArgs e)
        {
            string xText;  
            // combine current text with new text input ...
            if (AssociatedObject.Text.Length < AssociatedObject.CaretIndex)
                xText = AssociatedObject.Text;
            else
            {
                // With a selection, the typed text replaces it. For example, "123" with "2"
                // selected and "9" typed is checked as "193".
                if (TreatSelectedText(out xText))
                    xText = xText.Insert(AssociatedObject.SelectionStart, e.Text);
                else
                    xText = AssociatedObject.Text.Insert(AssociatedObject.CaretIndex, e.Text);
            }

            e.Handled = !ValidateText(xText);
        }

        private void PastingHandler(object sender, DataObjectPastingEventArgs e)
        {
            // A paste that carries no plain text is cancelled outright.
            if (e.DataObject.GetDataPresent(DataFormats.Text))
            {
                string xPastedText = Convert.ToString(e.DataObject.GetData(DataFormats.Text));

                // The check runs on the text the paste would produce once combined with the
                // existing content.
                string xText;
                // When the selection starts at or past the end, TreatSelectedText returns true
                // with no text, so the current text is used instead.
                if (TreatSelectedText(out xText))
                    xText = (xText ?? AssociatedObject.Text).Insert(AssociatedObject.SelectionStart, xPastedText);
                else
                    xText = AssociatedObject.Text.Insert(AssociatedObject.CaretIndex, xPastedText);

                if (!ValidateText(xText))
                    e.CancelCommand();
            }
            else
                e.CancelCommand();
        }
        #endregion

        #region Private Methods

        private bool ValidateText(string inText)
        {
            string xRegEx = RegularExpression;

            // The pattern is rebuilt on each call, so flag changes apply to the next keystroke. An
            // empty candidate matches, which lets the box be cleared.
            Regex xIsNumber = new Regex(xRegEx, RegexOptions.IgnoreCase);

            bool xIsGood = xIsNumber.IsMatch(inText);
            return xIsGood;
        }

        private bool TreatSelectedText(out string text)
        {
            text = null;
            if (AssociatedObject.SelectionLength <= 0)
                return false;

            int xLength = AssociatedObject.Text.Length;
            if (AssociatedObject.SelectionStart >= xLength)
                return true;

            // A selection that runs past the end is trimmed on the TextBox itself. For example,
            // with "12345", start 3 and length 5, the length becomes 2, leaving "123".
            if (AssociatedObject.SelectionStart + AssociatedObject.SelectionLength >= xLength)
                AssociatedObject.SelectionLength = xLength - AssociatedObject.SelectionStart;

            text = AssociatedObject.Text.Remove(AssociatedObject.SelectionStart, AssociatedObject.SelectionLength);
            return true;
        }

        #endregion
    }
}
