/*
 * Status window bound to a StatusMessagesViewModel. It gives the view model a reference to itself,
 * then places itself at the right edge of the work area, 20% of its own height below the top.
 * Closing the window cancels the conversion.
 */
using System.Windows;
using System.ComponentModel;
using CalypsoConverter.Services;

namespace CalypsoConverter
{
    /// <summary>
    /// Interaction logic for StatusMessagesView.xaml
    /// </summary>
    public partial class StatusMessagesView : Window
    {
        public StatusMessagesView(StatusMessagesViewModel viewModel)
        {
            DataContext = viewModel;
            viewModel.StatusMessagesWindow = this;
            InitializeComponent();
            Rect workingArea = SystemParameters.WorkArea;
            this.Left = (double)(workingArea.Right - this.Width);
            this.Top = workingArea.Top + this.Height * 0.2;
        }

        // Cancel the conversion when the window is closing
        private void Window_Closing(object sender, CancelEventArgs e)
        {
            ((StatusMessagesViewModel)this.DataContext).Cancel();
        }
    }
}
