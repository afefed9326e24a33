/*
 * Static wrappers around the library's message box service. Each call first raises a message-box
 * logging request tagged with the method name and a matching MessageBoxImage. It then shows the
 * dialog through a new service instance and returns its DialogResults.
 */
using System.Windows;
using Cannoli.Services.MessageBox.Types;

namespace UserControls.Services
{
    public class MessageBoxService
    {
        #region public
        public static DialogResults ShowYesNo(string Message, string Caption = null, Window Owner = null)
        {
            LoggingRequest.LogMessageBox($"MessageBoxService:ShowYesNo --- {Message}", MessageBoxImage.Question);
            // A null owner falls back to the application's main window. The log text reads, for
            // example, MessageBoxService:ShowYesNo --- Save changes?
            return new Cannoli.Services.MessageBox.MessageBoxService().ShowYesNo(Message, Caption, i_Owner: Owner ?? Application.Current.MainWindow);
        }

        public static DialogResults ShowError(string Message, string Caption = null, Window Owner = null)
        {
            LoggingRequest.LogMessageBox($"MessageBoxService:ShowError --- {Message}", MessageBoxImage.Error);
            return new Cannoli.Services.MessageBox.MessageBoxService().ShowError(Message, Caption, Owner ?? Application.Current.MainWindow);
        }

        public static DialogResults ShowWarning(string Message, string Caption = null, Window Owner = null)
        {
            LoggingRequest.LogMessageBox($"MessageBoxService:ShowWarning --- {Message}", MessageBoxImage.Warning);
            return new Cannoli.Services.MessageBox.MessageBoxService().ShowWarning(Message, Caption, Owner ?? Application.Current.MainWindow);
        }

        public static DialogResults ShowInformation(string Message, string Caption = null, Window Owner = null)
        {
            LoggingRequest.LogMessageBox($"MessageBoxService:ShowInformation --- {Message}", MessageBoxImage.Information);
            return new Cannoli.Services.MessageBox.MessageBoxService().ShowInformation(Message, Caption, Owner ?? Application.Current.MainWindow);
        }
        #endregion public
    }
}
