/*
 * Code-behind for a window that collects prefix, suffix, index and rename options bound to a
 * PrefixSuffixWindowViewModel. Each text box starts out non-focusable, and the handler of its
 * matching check box makes it focusable and focuses it when checked, or disables it when cleared.
 * When cleared, the prefix, suffix and index boxes also have their text emptied. Text-input
 * handlers filter what may be typed by marking unwanted input as handled.
 */
using System.Windows;
using System.Windows.Controls;
using System.Windows.Input;
using System.Windows.Interop;
using System.Text.RegularExpressions;
using System.Runtime.InteropServices;
using PcDmisViewModels;

namespace PcDmisViews.Views
{
    /// <summary>
    /// Interaction logic for PrefixSuffixWindow.xaml
    /// </summary>
    public partial class PrefixSuffixWindow : Window
    {
        private WindowInteropHelper helper;

        public PrefixSuffixWindow()
        {
            this.InitializeComponent();
        }

        public PrefixSuffixWindow(PrefixSuffixWindowViewModel viewModel)
        {
            this.DataContext = viewModel;
            this.InitializeComponent();
            this.helper = new WindowInteropHelper(this);
            // The boxes stay non-focusable until their check box is ticked, so Tab and clicks
            // cannot put focus in an unused field.
            this.PrefixTextBox.Focusable = false;
            this.SuffixTextBox.Focusable = false;
            this.indexTextBox.Focusable = false;
            this.RenameTextBox.Focusable = false;
        }

        #region DllImports

        [DllImport("wininet.dll")]
        private extern static bool InternetGetConnectedState(out int Description, int ReservedValue);

        #endregion

        #region Events

        private void RadioButtonPrefix_Checked(object sender, RoutedEventArgs e)
        {
            CheckBox radioButton = sender as CheckBox;
            // The sender must be a CheckBox, and a null IsChecked (the indeterminate state)
            // changes nothing.
            if (radioButton != null && radioButton.IsChecked.HasValue)
            {
                if ((bool)radioButton.IsChecked)
                {
                    this.PrefixTextBox.Focusable = true;
                    this.PrefixTextBox.Focus();
                }
                else
                {
                    this.PrefixTextBox.Focusable = false;
                    // Clearing the check box also empties the prefix, so no stale text is left in
                    // the box.
                    this.PrefixTextBox.Text = string.Empty;
                }
            }
        }

        private void RadioButtonSuffix_Checked(object sender, RoutedEventArgs e)
        {
            CheckBox radioButton = sender as CheckBox;
            if (radioButton != null && radioButton.IsChecked.HasValue)
            {
                if ((bool)radioButton.IsChecked)
                {
                    this.SuffixTextBox.Focusable = true;
                    this.SuffixTextBox.Focus();
                }
                else
                {
                    this.SuffixTextBox.Focusable = false;
                    this.SuffixTextBox.Text = string.Empty;
                }
            }
        }

        private void CheckBox_Checked(object sender, RoutedEventArgs e)
        {
            CheckBox radioButton = sender as CheckBox;
            if (radioButton != null && radioButton.IsChecked.HasValue)
            {
                if ((bool)radioButton.IsChecked)
                {
                    this.indexTextBox.Focusable = true;
                    if (string.IsNullOrWhiteSpace(this.indexTextBox.Text))
                    {
                        // A blank index box gets 1 as its starting value, and any existing text is
                        // kept.
                        this.indexTextBox.Text = "1";
                    }
                    this.indexTextBox.Focus();
                }
                else
                {
                    this.indexTextBox.Focusable = false;
                    this.indexTextBox.Text = string.Empty;
                }
            }
        }

        private void NumberValidationTextBox(object sender, TextCompositionEventArgs e)
        {
            // Drops any input that contains a non-digit: "7" is kept, while "a" sets Handled and
            // is discarded.
            Regex regex = new Regex("[^0-9]+");
            e.Handled = regex.IsMatch(e.Text);
        }

        private void RenameButton_Checked(object sender, RoutedEventArgs e)
        {
            CheckBox radioButton = sender as CheckBox;
            if (radioButton != null && radioButton.IsChecked.HasValue)
            {
                // Checking rename also sets the view model's IncludeIndex to true, and clearing it
                // sets IncludeIndex to false; unlike the other boxes, clearing keeps the rename
                // text.
                if ((bool)radioButton.IsChecked)
                {
                    this.RenameTextBox.Focusable = true;
                    this.RenameTextBox.Focus();
                    (this.DataContext as PrefixSuffixWindowViewModel).IncludeIndex = true;
                }
                else
                {
                    this.RenameTextBox.Focusable = false;
                    (this.DataContext as PrefixSuffixWindowViewModel).IncludeIndex = false;
                }
            }
        }

        private void ValidateForSpecialCharecters(object sender, TextCompositionEventArgs e)
        {
            // Each alternative is tried separately, so for one typed character the pattern accepts
            // ASCII letters, digits, '-' and '_'; a space or '.' matches nothing and is discarded.
            Regex regex = new Regex("^[a-z]|[A-Z]|[0-9]|[-]|[_]$");
            e.Handled = !regex.IsMatch(e.Text);
        }

        private void ValidatePrefixSuffix(object sender, TextCompositionEventArgs e)
        {
            // Same single-character check as ValidateForSpecialCharecters, with '{' and '}' also
            // allowed.
            Regex regex = new Regex("^[a-z]|[A-Z]|[0-9]|[-]|[_]|[{]|[}]$");
            e.Handled = !regex.IsMatch(e.Text);
        }
        #endregion
    }
}
