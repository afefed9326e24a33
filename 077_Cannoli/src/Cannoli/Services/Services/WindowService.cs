using System;
using System.Linq;
using System.Runtime.InteropServices;
using System.Windows;
using System.Windows.Interop;
using System.Windows.Threading;

namespace Cannoli.Services.Services {
    public static class WindowService {
        /// <summary>
        /// GetActiveWindow reports only a window attached to the calling thread's message queue,
        /// and returns zero otherwise.
        /// </summary>
        [DllImport("user32.dll")]
        private static extern IntPtr GetActiveWindow();

        public static void CloseWindow(Type i_WindowType) {
            // Matches the exact runtime type, so windows of derived types stay open.
            var activeWindows = Application.Current.Windows.Cast<Window>().Where(i_Window => i_Window.GetType() == i_WindowType);

            foreach (var closingWindow in activeWindows) {
                // A Closing handler can cancel this, leaving the window open.
                closingWindow.Close();
            }
        }

        public static Window GetOwnerWindow(Window i_Owner = null) {
            var activeWindow = GetActiveWindow();

            // When no window of this thread is active, null comes back even if i_Owner was
            // supplied.
            if (activeWindow == IntPtr.Zero)
                return null;

            // Matching is by native handle; a window whose handle is not yet created never
            // matches.
            return i_Owner ?? Application.Current.Windows.OfType<Window>().FirstOrDefault(i_Window => new WindowInteropHelper(i_Window).Handle == activeWindow);
        }

        public static T GetWindow<T>(Type i_WindowType) where T : class {
            // Exact type match; null when no window has that type or it cannot be cast to T.
            return Application.Current.Windows.Cast<Window>().Where(i_Window => i_Window.GetType() == i_WindowType).Select(window => window as T)
                              .FirstOrDefault();
        }

        /// <summary>
        /// Attempts to run an action on the Application.Current.Dispatcher. Can throw in the vent that both the supplied dispatcher and the Application dispatcher are null
        /// </summary>
        /// <param name="i_Action">The action to run on the UI thread, which should get the data from the ViewModel and return it in T</param>
        /// <param name="i_Dispatcher">The dispatcher to use. If null, the method will default to Application.Current?.Dispatcher</param>
        public static T RunOnUi<T>(Func<T> i_Action, Dispatcher i_Dispatcher = null) {
            var dispatcher = i_Dispatcher ?? Application.Current?.Dispatcher;

            if (dispatcher == null) //Should not happen in the runtime application, but unit tests might have this issue
                throw new Exception("Cannot resolve a dispatcher from Application.Current.Dispatcher. Set it or pass in a valid dispatcher");

            // On the dispatcher thread the action runs inline; otherwise Invoke blocks the caller
            // until it finishes and rethrows its exceptions.
            return !dispatcher.CheckAccess() ? dispatcher.Invoke(() => i_Action.Invoke()) : i_Action.Invoke();
        }

        public static void RunOnUi(Action i_Action, Dispatcher i_Dispatcher = null) {
            var dispatcher = i_Dispatcher ?? Application.Current?.Dispatcher;

            if (dispatcher == null) //Should not happen in the runtime application, but unit tests might have this issue
                throw new Exception("Cannot resolve a dispatcher from Application.Current.Dispatcher. Set it or pass in a valid dispatcher");

            if (!dispatcher.CheckAccess()) {
                dispatcher.Invoke(() => i_Action.Invoke());
                return;
            }

            i_Action.Invoke();
        }

        /// <summary>
        /// True once a main window has been set; fails if there is no current Application.
        /// </summary>
        public static bool HaveStyles() => Application.Current.MainWindow != null;
    }
}
