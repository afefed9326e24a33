/*
 * Ties a WPF window to its native owner window. Escape closes the window, and loading sends a
 * message to the owner handle. Closing first gives the owner focus and, when the window has no WPF
 * Owner, posts WM_CLOSE to the owner handle. A message hook, installed once the handle exists,
 * swallows WM_COMMANDHELP. The Closing, Loaded and SourceInitialized handlers subscribed in
 * OnAttached are removed in OnDetaching.
 */
using System;
using System.Windows;
using System.Windows.Input;
using System.Windows.Interactivity;
using System.Windows.Interop;

namespace QIFExport.Behaviors
{
    public class WindowLifeCycleBehavior : Behavior<Window>
    {
        private const int WM_SETFOCUS = 0x0007;
        private const int WM_CLOSE = 0x0010;

        /// <summary>
        /// Bound to the Escape key in OnAttached; it closes the associated window, which raises
        /// Closing as any other close would.
        /// </summary>
        public ICommand EscCommand { get; private set; }

        public WindowLifeCycleBehavior()
        {
            EscCommand = new RelayCommand(ExecuteEsc);
        }

        protected override void OnAttached()
        {
            base.OnAttached();

            var window = AssociatedObject;

            if (window == null)
            {
                return;
            }

            var keyBinding = new KeyBinding
                                 {
                                     Command = EscCommand,
                                     Key = Key.Escape
                                 };

            window.InputBindings.Add(keyBinding);

			// Handles closing assorted messages and event conditions.
            window.Closing += Window_Closed;
            window.Loaded += Window_Loaded;

			// The WndProc hook needs the native handle, which becomes available on
			// SourceInitialized.
			window.SourceInitialized += Window_SourceInitialized;
        }

        protected override void OnDetaching()
        {
            AssociatedObject.Closing -= Window_Closed;
            AssociatedObject.Loaded -= Window_Loaded;

            AssociatedObject.SourceInitialized -= Window_SourceInitialized;
            base.OnDetaching();
        }

        /// <summary>
        /// Respond to Window Load event.
        /// Sends a message to the owner window.
        /// </summary>
        private void Window_Loaded(object sender, RoutedEventArgs e)
        {
            if (AssociatedObject == null) return;

            var interopHelper = new WindowInteropHelper(AssociatedObject);
            // The owner handle comes from WindowInteropHelper, so it is the native owner, which
            // can be set even when the WPF Owner property is null. SendMessage waits until the
            // owner has processed the message.
            NativeMethods.SendMessage(interopHelper.Owner, 0x0800, IntPtr.Zero, IntPtr.Zero);
        }

        /// <summary>
        /// Respond to Window Closed and Window Closing events.
        /// Sends a request to return the owner window to the foreground.
        /// </summary>
        private void Window_Closed(object sender, EventArgs e)
        {
            if (AssociatedObject == null) return;

            // This runs on Closing, which can still be cancelled, so the owner is focused and may
            // be sent WM_CLOSE even when the close does not go ahead.
            SetOwnerFocus(AssociatedObject);

            // A non-null WPF Owner means the owner is a WPF window. Only otherwise is WM_CLOSE
            // posted, and PostMessage queues it without waiting for the owner.
            if (AssociatedObject.Owner == null)
            {
                var interopHelper = new WindowInteropHelper(AssociatedObject);
                NativeMethods.PostMessage(interopHelper.Owner, WM_CLOSE, IntPtr.Zero, IntPtr.Zero);
            }
       }

        private void ExecuteEsc()
        {
            AssociatedObject?.Close();
        }

        private static void Window_SourceInitialized(object sender, EventArgs e)
        {
            var window = sender as Window;

            if (window == null) return;

            IntPtr handle = new WindowInteropHelper(window).Handle;
            HwndSource.FromHwnd(handle).AddHook(WndProc);
        }

        private static IntPtr WndProc(IntPtr hwnd, int msg, IntPtr wParam, IntPtr lParam, ref bool handled)
        {
            const int WM_COMMANDHELP = 0x0365;

            if (msg == WM_COMMANDHELP)
            {
                handled = true;
                return new IntPtr(1);
            }

            return IntPtr.Zero;
        }

        private static void SetOwnerFocus(Window i_ChildWin)
        {
            var helper = new WindowInteropHelper(i_ChildWin);

            // A zero handle means there is no native owner, so no message is sent.
            if (helper.Owner != IntPtr.Zero)
            {
                NativeMethods.SendMessage(helper.Owner, WM_SETFOCUS, IntPtr.Zero, IntPtr.Zero);
            }
        }
    }
}
