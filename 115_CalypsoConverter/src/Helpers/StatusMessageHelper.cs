/*
 * Shows a status window on a second thread during an import and routes messages, progress values
 * and cancellation checks to its view model through static state. StartImportingThread must run
 * first, because every other method dereferences the view model, window, token source or thread it
 * creates. The cancellation source comes from the view model, so cancellation is requested there
 * and only observed here.
 */
using System.Windows;
using System.Windows.Threading;
using System.Threading;
using Application = System.Windows.Forms.Application;

namespace CalypsoConverter.Helpers
{
    public static class StatusMessageHelper
    {
        private static StatusMessagesViewModel statusViewModel;
        private static StatusMessagesView statusMessagesWindow;
        private static CancellationTokenSource cancellationTokenSource;
        private static Thread windowThread;
        public static void StartImportingThread()
        {
            statusViewModel = new StatusMessagesViewModel();
            statusMessagesWindow = new StatusMessagesView(statusViewModel);
            cancellationTokenSource = statusViewModel.GetCancellationToken();
            // The window was created on the calling thread, so its Dispatcher belongs to that
            // thread. Invoke hands Show back to it and blocks this new thread until the caller
            // pumps messages.
            windowThread = new Thread(() =>
            {
                statusMessagesWindow.Dispatcher.Invoke(DispatcherPriority.Normal, (System.Action)(() =>
                {
                    statusMessagesWindow.Show();
                }));
            });

            // WPF windows and dispatchers require an STA thread.
            windowThread.SetApartmentState(ApartmentState.STA);

            windowThread.Start();

            statusViewModel.SetErrorMsg(string.Empty);
        }

        /// <summary>
        /// Blocks the caller while pumping Windows Forms messages every 50 ms, and returns only
        /// once the view model's token source reports cancellation.
        /// </summary>
        public static void WaitForCancellingThread()
        {
            while (!cancellationTokenSource.IsCancellationRequested)
            {
                Application.DoEvents();
                Thread.Sleep(50);
            }
        }

        /// <summary>
        /// Processes pending messages first so queued updates reach the window before it closes.
        /// </summary>
        public static void EndImportingThread()
        {
            Application.DoEvents();
            statusMessagesWindow.Close();
            windowThread.Abort();
        }

        public static void SetSingleStepProcessMsg(string msg)
        {
            statusViewModel.SetSingleStepProcessMsg(msg);
        }

        

        public static void SetProgressValue(double overallProgressValue, double singleStepProgressValue)
        {
            statusViewModel.SetProgressValue(overallProgressValue, singleStepProgressValue);
        }

        public static void SetErrorMsg(string msg)
        {
            statusViewModel.SetErrorMsg(msg);
        }

        public static bool IsCancellationRequested()
        {
            return cancellationTokenSource.IsCancellationRequested;
        }

        public static void SetCommandCountMsg(string Msg)
        {
            statusViewModel.SetCommandCountMsg(Msg);
        }

        

    }
}
