using System.Windows;
using Cannoli.Services.MessageBox.Models;

namespace Cannoli.Services.Views.MessageBoxWindow
{
    /// <summary>
    /// The themed message box: the pressed button's Result becomes CustomDialogResult.
    /// </summary>
    public partial class MessageBoxWindow : Window
    {
        public MessageBoxWindow()
        {
            InitializeComponent();
        }

        public object CustomDialogResult { get; private set; }

        private void OnButtonClick(object i_Sender, RoutedEventArgs i_E)
        {
            CustomDialogResult = ((i_Sender as FrameworkElement)?.DataContext as CustomMessageBoxButton)?.Result;
            Close();
        }
    }
}
