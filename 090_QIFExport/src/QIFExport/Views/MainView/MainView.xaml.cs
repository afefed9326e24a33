/*
 * Code-behind for a dialog that edits a MainViewModel and hides instead of closing, so the same
 * window can be shown again. Each time it becomes visible it reloads from the command. OK saves to
 * the command and hides with FormAccepted true, while Cancel and the close button hide with
 * FormAccepted false.
 */
using System;
using System.Windows;
using CytaVik.Toolkit.Command.Optional;

namespace QIFExport.Views.MainView
{
    /// <summary>
    ///     Interaction logic for MainView.xaml
    /// </summary>
    public partial class MainView
    {
        public MainView(MainViewModel viewModal)
        {
            DataContext = viewModal;

            // The view model is wired before InitializeComponent so XAML bindings resolve against
            // it from the start.
            viewModal.MainWindow = this;

            InitializeComponent();
        }

        private void Form_Loaded(object sender, RoutedEventArgs e)
        {
        }

        private void Form_Closing(object sender, System.ComponentModel.CancelEventArgs e)
        {
            // Cancelling keeps the window alive, and closing then counts as a cancel.
            e.Cancel = true;
            FormAccepted = false;
            Hide();
        }

        private void Form_IsVisibleChanged(object sender, DependencyPropertyChangedEventArgs e)
        {
            var view = (MainViewModel)DataContext;

            if (Visibility == Visibility.Visible)
            {
                // Reloading on every show discards edits left over from an earlier cancelled
                // session.
                view.readFromCommand();
            }
        }

        private void ButtonOK_Click(object sender, RoutedEventArgs e)
        {
            try
            {
                ((MainViewModel)DataContext).saveToCommand();
                FormAccepted = true;
                Hide();
            }
            catch (Exception ex)
            {
                // Any exception from saving keeps the dialog open, leaves FormAccepted unchanged
                // and shows the exception's message.
                MessageBox.Show(ex.Message, Properties.Resources.QIFExportCommandDescription, MessageBoxButton.OK, MessageBoxImage.Information);
            }
        }

        private void ButtonCancel_Click(object sender, RoutedEventArgs e)
        {
            FormAccepted = false;
            Hide();
        }
    }
}
