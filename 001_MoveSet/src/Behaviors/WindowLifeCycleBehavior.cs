/*
 * Ties a window's lifecycle to its native owner. Escape closes the window. On Loaded, a message is
 * sent to the owner handle. On Closing, focus is sent to the owner, and when there is no WPF
 * Owner, a WM_CLOSE is posted to the native owner. Like HelpContext, it hooks the window procedure
 * so WM_COMMANDHELP is marked handled. OnDetaching undoes the three event subscriptions made in
 * OnAttached.
 */
using System;
using System.Windows;
using System.Windows.Input;
using System.Windows.Interactivity;
using System.Windows.Interop;

namespace MoveSet.Behaviors
{
    public class WindowLifeCycleBehavior : Behavior<Window>
    {
        public ICommand EscCommand { get; private set; }

        public WindowLifeCycleBehavior()
        {
            EscCommand = new RelayCommand(ExecuteEsc);
        }

        protected override void OnAttached()
        {
            base.OnAttached();

            var targetWindow = AssociatedObject;

            if (targetWindow == null)
            {
                return;
            }

            var keyBinding = new KeyBinding
            {
                Command = EscCommand,
                Key = Key.Escape
            };

            targetWindow.InputBindings.Add(keyBinding);

            // The handler named Window_Closed actually runs on Closing, before the window is gone,
            // and never cancels the close.
            targetWindow.Closing += Window_Closed;
            targetWindow.Loaded += Window_Loaded;
            targetWindow.SourceInitialized += Window_SourceInitialized;
        }

        protected override void OnDetaching()
        {
            AssociatedObject.Closing -= Window_Closed;
            AssociatedObject.Loaded -= Window_Loaded;
            AssociatedObject.SourceInitialized -= Window_SourceInitialized;

            base.OnDetaching();
        }

        private void Window_Loaded(object sender, RoutedEventArgs e)
        {
            if (AssociatedObject == null)
            {
                return;
            }

            var helper = new WindowInteropHelper(AssociatedObject);
            // SendMessage blocks until the owner has processed message 0x0800; it runs on every
            // Loaded event.
            NativeMethods.SendMessage(helper.Owner, 0x0800, IntPtr.Zero, IntPtr.Zero);
        }

        private void Window_Closed(object sender, EventArgs e)
        {
            if (AssociatedObject == null)
            {
                return;
            }

            // Focus goes back to the native owner before this window disappears.
            SetOwnerFocus(AssociatedObject);

            // With no WPF Owner, the owner handle set through WindowInteropHelper is asked to
            // close as well.
            if (AssociatedObject.Owner == null)
            {
                var helper = new WindowInteropHelper(AssociatedObject);
                // The message is posted rather than sent, so the owner handles it only after this
                // Closing handler has returned.
                NativeMethods.PostMessage(helper.Owner, NativeMethods.WM_CLOSE, IntPtr.Zero, IntPtr.Zero);
            }
        }

        private void ExecuteEsc()
        {
            // Closing here raises Closing, which runs the owner handling above.
            AssociatedObject?.Close();
        }

        private static void Window_SourceInitialized(object sender, EventArgs e)
        {
            if (sender is not Window w)
                return;

            var source = HwndSource.FromHwnd(new WindowInteropHelper(w).Handle);
            source?.AddHook(WndProc);
        }

        private static IntPtr WndProc(IntPtr hwnd, int msg, IntPtr wParam, IntPtr lParam, ref bool handled)
        {
            const int WM_COMMANDHELP = 0x0365;

            if (msg == WM_COMMANDHELP)
            {
                handled = true;
                return new IntPtr(1); // Inform Windows this message is processed.
            }

            return IntPtr.Zero;
        }

        private static void SetOwnerFocus(Window i_ChildWin)
        {
            var helper = new WindowInteropHelper(i_ChildWin);

            // A zero owner handle means no native owner was set, so no focus message is sent.
            if (helper.Owner != IntPtr.Zero)
            {
                NativeMethods.SendMessage(helper.Owner, NativeMethods.WM_SETFOCUS, IntPtr.Zero, IntPtr.Zero);
            }
        }
    }
}
