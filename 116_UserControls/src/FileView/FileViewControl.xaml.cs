/*
 * Applies text selections that the view model requests. On load it subscribes to OnSelectText.
 * Each request is queued on the TextBox dispatcher at ApplicationIdle. The queued work selects the
 * text, scrolls to it and may hand focus back to the search box.
 */
using System;
using System.Windows;
using System.Windows.Controls;

namespace UserControls.FileView
{
    public sealed partial class FileViewControl : BaseView.ViewControlBase
    {
        public FileViewControl()
        {
            // The handler is attached here, but the DataContext is read only when Loaded fires.
            this.Loaded += FileViewControl_Loaded;
            InitializeComponent();
        }

        private void FileViewControl_Loaded(object sender, RoutedEventArgs e)
        {
            if (DataContext != null)
            {
                if (DataContext is FileViewControlViewModel fcvm)
                {
                    fcvm.OnSelectText += FileViewControl_OnSelectLogTextFile;
                }
            }
        }


        private void FileViewControl_OnSelectLogTextFile(int pos, int length, bool setFocus)
        {          
            // ApplicationIdle lets the selection run after pending dispatcher work, such as
            // binding the TextString that the search has just rebuilt.
            TextBox.Dispatcher.BeginInvoke(System.Windows.Threading.DispatcherPriority.ApplicationIdle, new Action(() =>
            {
                HandleTextBoxSelection(pos, length, setFocus);
            }));
        }

        private void HandleTextBoxSelection(int pos, int length, bool setFocus)
        {
            // A negative position selects nothing. The "not found" case passes 0 and 0, which
            // still runs and clears the old selection at the start.
            if (pos < 0)
                return;

            TextBox.Focus();
            TextBox.Select(pos, length);

            int currentLineIndex = TextBox.GetLineIndexFromCharacterIndex(pos);
            // Scrolls one line past the hit unless it is already the last visible line or the final
            // line, so it is not left at the bottom edge.
            TextBox.ScrollToLine(currentLineIndex + ((TextBox.GetLastVisibleLineIndex() == currentLineIndex || currentLineIndex >= TextBox.LineCount - 1)?0:1));

            // When setFocus is false, keyboard focus returns to the search box, so typing can go
            // on while the hit stays selected.
            if (!setFocus)
                SearchTextBox.Focus();
        }

    }
}
