/*
 * Lets UI code hand message-box and exception logging to whoever subscribes to two static events.
 * With no subscriber, the requests are simply dropped.
 */
using System;
using System.Windows;

namespace UserControls.Services
{
    public class MessageBoxLoggingRequestArgs
    {
        public string Message { get; set; }
        public MessageBoxImage Type { get; set; }

        public MessageBoxLoggingRequestArgs(string message, MessageBoxImage type)
        {
            Message = message;
            Type = type;
        }
    }

    public class ExceptionLoggingRequestArgs
    {
        public Exception Ex { get; set; }
        public string ExceptionString { get; set; }
        public ExceptionLoggingRequestArgs(Exception ex)
        {
            Ex = ex;
        }
    }

    public static class LoggingRequest
    {
        public static event EventHandler<MessageBoxLoggingRequestArgs> OnMessageBoxLoggingRequest;
        public static event EventHandler<ExceptionLoggingRequestArgs> OnExceptionLoggingRequest;

        public static void LogMessageBox(string message, MessageBoxImage type) => OnMessageBoxLoggingRequest?.Invoke(null, new MessageBoxLoggingRequestArgs(message, type));
        /// <summary>
        /// Subscribers may fill ExceptionString on the shared args, and a later subscriber
        /// overwrites an earlier one. If it stays null or whitespace, ex.Message is returned
        /// instead.
        /// </summary>
        public static string LogException(Exception ex)
        {
            var request = new ExceptionLoggingRequestArgs(ex);
            OnExceptionLoggingRequest?.Invoke(null, request);

            if(string.IsNullOrWhiteSpace(request.ExceptionString))
            {
                request.ExceptionString = ex.Message;
            }

            return request.ExceptionString;
        }
    }
}
