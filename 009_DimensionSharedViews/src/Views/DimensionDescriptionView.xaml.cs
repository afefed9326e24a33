/*
 * Edits a description in a text box. The box takes focus on load, marks its Description data
 * context as selected when focused, and lets callers insert text at the caret.
 */
using System.Windows;
using System.Windows.Controls;
using DimensionSharedViews.Models;
using DimensionSharedViews.Helpers;

namespace DimensionSharedViews.Views
{
    /// <summary>
    /// Interaction logic for DimensionDescriptionView.xaml
    /// </summary>
    public partial class DimensionDescriptionView : UserControl
    {
        #region Public Methods

        public DimensionDescriptionView()
        {
            InitializeComponent();
            Loaded += DimensionDescriptionView_Loaded;
            Txt.GotFocus += Txt_GotFocus;
        }

        /// <summary>
        /// Inserts after the end of the selection, leaving the selected text in place, then moves
        /// the caret past the insert. Example: "abcd" with "bc" selected (start 1, length 2) gives
        /// pos 3; inserting "X" yields "abcXd" with the caret at 4.
        /// </summary>
        public void InsertText(string text)
        {
            Txt.Focus();
            var pos = Txt.SelectionStart + Txt.SelectionLength; 
            Txt.Text = Txt.Text.Substring(0, pos) + text + Txt.Text.Substring(pos);
            Txt.Select(pos + text.Length, 0);
        }
        #endregion

        #region Private Methods

        void Txt_GotFocus(object sender, RoutedEventArgs e)
        {
            // Data contexts of any other type are ignored.
            var description = DataContext as Description;
            if (description != null)
            {
                description.IsSelected = true;
            }
        }

        private void DimensionDescriptionView_Loaded(object sender, RoutedEventArgs e)
        {
           Txt.Focus();
        }
         #endregion
    }
}
