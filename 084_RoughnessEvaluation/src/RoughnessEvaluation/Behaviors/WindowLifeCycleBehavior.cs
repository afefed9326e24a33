using System;
using System.Windows;
using System.Windows.Input;
using System.Windows.Interactivity;
using System.Windows.Interop;

namespace RoughnessEvaluation.Behaviors
{
    /// <summary>
    /// Gives a window Escape-to-close and tells its Win32 owner when it loads. It also returns
    /// focus to that owner on close and swallows the title-bar help message.
    /// </summary>
    public class WindowLifeCycleBehavior : Behavior<Window>
    {
        private const int HelpMessage = 869;
        private const int OwnerNotifyMessage = 2048;

        /// <summary>
        /// Gets esc command.
        /// </summary>
        public ICommand EscCommand { get; private set; }

        /// <summary>
        /// Initializes a new instance of the <see cref="WindowLifeCycleBehavior"/> class.
        /// </summary>
        public WindowLifeCycleBehavior()
        {
            this.EscCommand = new RelayCommand(this.ExecuteEsc);
        }


        /// <summary>
        /// Called after the behavior is attached to an AssociatedObject.
        /// </summary>
        /// <remarks>
        /// Override this to hook up functionality to the AssociatedObject.
        /// </remarks>
        protected override void OnAttached()
        {
            base.OnAttached();

            Window window = this.AssociatedObject;
            if (window == null)
            {
                return;
            }

            var binding = new KeyBinding
            {
                Command = this.EscCommand,
                Key = Key.Escape
            };
            window.InputBindings.Add(binding);

            // Subscribed to Closed, so the owner handling runs only once the close has completed.
            window.Closed += this.Window_Closed;
            window.Loaded += this.Window_Loaded;
            // The message hook needs the window handle, which exists only from SourceInitialized
            // onward.
            window.SourceInitialized += Window_SourceInitialized;
        }

        /// <summary>
        /// Called when the behavior is detaching from its AssociatedObject, but before it has actually occurred.
        /// </summary>
        /// <remarks>
        /// Override this to unhook functionality from the AssociatedObject.
        /// </remarks>
        protected override void OnDetaching()
        {
            // Handlers are removed before the base detach, while AssociatedObject is still set.
            this.AssociatedObject.Closed -= this.Window_Closed;
            this.AssociatedObject.Loaded -= this.Window_Loaded;
            this.AssociatedObject.SourceInitialized -= Window_SourceInitialized;
            base.OnDetaching();
        }

        /// <summary>
        /// Handles the Loaded event of the Window control.
        /// Notify the owner window that this one has been loaded.
        /// </summary>
        /// <param name="sender">The source of the event.</param>
        /// <param name="e">The <see cref="RoutedEventArgs"/> instance containing the event data.</param>
        private void Window_Loaded(object sender, RoutedEventArgs e)
        {
            if (this.AssociatedObject == null)
            {
                return;
            }

            // This is the Win32 owner handle, which can be set even when there is no WPF Owner.
            var interopHelper = new System.Windows.Interop.WindowInteropHelper(this.AssociatedObject);
            // SendMessage blocks until the owner has processed the notification.
            NativeMethods.SendMessage(interopHelper.Owner, OwnerNotifyMessage, IntPtr.Zero, IntPtr.Zero);
        }

        /// <summary>
        /// Handles the Closed event of the Window control.
        /// Notify the calling window that this one has been closed so that it can do stuff.
        /// </summary>
        /// <param name="sender">The source of the event.</param>
        /// <param name="e">The <see cref="EventArgs"/> instance containing the event data.</param>
        private void Window_Closed(object sender, EventArgs e)
        {
            if (this.AssociatedObject == null)
            {
                return;
            }

            // Focus goes back to the owner before any close request below.
            SetOwnerFocus(this.AssociatedObject);

            // With no WPF Owner, the Win32 owner is asked to close too. PostMessage queues the
            // request, so the owner handles it after this handler returns.
            if (this.AssociatedObject.Owner == null)
            {
                var interopHelper = new System.Windows.Interop.WindowInteropHelper(this.AssociatedObject);
                NativeMethods.PostMessage(interopHelper.Owner, NativeMethods.WM_CLOSE, IntPtr.Zero, IntPtr.Zero);
            }
        }

        /// <summary>
        /// Executes the esc.
        /// </summary>
        private void ExecuteEsc()
        {
            this.AssociatedObject?.Close();
        }

        /// <summary>
        /// Called when [window source initialized].
        /// </summary>
        /// <param name="sender">The sender.</param>
        /// <param name="e">The <see cref="EventArgs"/> instance containing the event data.</param>
        private static void Window_SourceInitialized(object sender, EventArgs e)
        {
            Window window = sender as Window;
            if (window == null)
            {
                return;
            }
            HwndSource source = HwndSource.FromHwnd(new System.Windows.Interop.WindowInteropHelper(window).Handle);
            source.AddHook(WndProc);
        }

        /// <summary>
        /// window procedure function for WPF window. Used to process HELP button on title bar
        /// </summary>
        /// <param name="hwnd">The hwnd.</param>
        /// <param name="msg">The MSG.</param>
        /// <param name="wParam">The w parameter.</param>
        /// <param name="lParam">The l parameter.</param>
        /// <param name="handled">if set to <c>true</c> [handled].</param>
        /// <returns></returns>
        private static IntPtr WndProc(IntPtr hwnd, int msg, IntPtr wParam, IntPtr lParam, ref bool handled)
        {
            switch (msg)
            {
                // Marked handled and answered with 1 so default processing does not run. All other
                // messages pass through unhandled.
                case HelpMessage:
                    handled = true;
                    return new IntPtr(1);
            }

            return IntPtr.Zero;
        }

        /// <summary>
        /// Sets the owner focus after this window closes.
        /// This is a work around to a bug/feature in how
        /// WPF windows manages focus and z-order.
        /// </summary>
        /// <param name="i_ChildWin">The i_ child win.</param>
        private static void SetOwnerFocus(Window i_ChildWin)
        {
            // Find Win32 window parent
            var helper = new System.Windows.Interop.WindowInteropHelper(i_ChildWin);
            // A zero handle means there is no Win32 owner, so no focus message is sent.
            if (helper.Owner != IntPtr.Zero)
            {
                NativeMethods.SendMessage(helper.Owner, NativeMethods.WM_SETFOCUS, IntPtr.Zero, IntPtr.Zero);
            }
        }
    }
}
