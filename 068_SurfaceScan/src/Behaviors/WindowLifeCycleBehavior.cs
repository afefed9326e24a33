/*
 * Ties a WPF window's life cycle to its native owner window. Attaching binds Escape to closing the
 * window and subscribes three handlers. Once the HWND exists, a static hook swallows
 * WM_COMMANDHELP. On Loaded, the owner is sent WM_DISABLE_MOUSE. While the window is closing, the
 * owner is sent WM_SETFOCUS and, when the window has no WPF owner, is posted WM_ENABLE_MOUSE. The
 * owner handle is read from WindowInteropHelper.Owner each time.
 */
using System;
using System.Windows;
using System.Windows.Input;
using System.Windows.Interactivity;
using System.Windows.Interop;

namespace SurfaceScan.Behaviors
{
    public class WindowLifeCycleBehavior : Behavior<Window>
    {
        private const int WM_COMMANDHELP = 0x0365;
        private const int WM_DISABLE_MOUSE = 0x0800;
        private const int WM_ENABLE_MOUSE = 0x0010;

        #region Dependency Property: EscCommandProperty
        public ICommand EscCommand { get; private set; }
        #endregion Dependency Property: EscCommandProperty

        #region Constructors
        public WindowLifeCycleBehavior()
        {
            // The command closes whichever window this behavior is attached to.
            EscCommand = new RelayCommand(ExecuteEsc);
        }
        #endregion constructor

        // Bind all event here
        #region Attach B Event
        protected override void OnAttached()
        {
            base.OnAttached();
            Window win = AssociatedObject;
            if (null == win)
                return;
            KeyBinding escapeKeyBinding = new KeyBinding
            {
                Command = EscCommand,
                Key = Key.Escape
            };
            // The key binding stays in the window's input bindings; only the three event
            // subscriptions below are undone in OnDetaching.
            win.InputBindings.Add(escapeKeyBinding);
            // Closing, not Closed, is subscribed, so the owner receives focus and the enable
            // message while this window still exists.
            win.Closing += Window_Closed;
            win.Loaded += Window_Loaded;
            win.SourceInitialized += Window_SourceInitialized;
        }
        protected override void OnDetaching()
        {
            AssociatedObject.Closing -= Window_Closed;
            AssociatedObject.Loaded -= Window_Loaded;
            AssociatedObject.SourceInitialized -= Window_SourceInitialized;
            base.OnDetaching();
        }
        #endregion Attach B Event

        #region Event Handlers
        private void Window_Loaded(object sender, RoutedEventArgs e)
        {
            if (null == AssociatedObject)
                return;

            var wih = new WindowInteropHelper(AssociatedObject);

            // SendMessage waits until the owner has processed the message, so the disable message
            // is handled before Loaded returns.
            NativeMethods.SendMessage(
                hWnd: wih.Owner /* hWnd */, 
                Msg: WM_DISABLE_MOUSE /* Msg */, 
                wParam: IntPtr.Zero /* wParam */, 
                lParam: IntPtr.Zero /* lParam */);
        }

        private void Window_Closed(object sender, EventArgs e)
        {
            if (null == AssociatedObject)
                return;
            SetOwnerFocus(AssociatedObject);
            // Only a window whose WPF Owner is null posts the enable message; PostMessage queues
            // it without waiting.
            if (null == AssociatedObject.Owner)
            {
                var wih = new WindowInteropHelper(AssociatedObject);

                NativeMethods.PostMessage(
                    hWnd: wih.Owner /* hWnd */,
                    Msg: WM_ENABLE_MOUSE /* Msg */,
                    wParam: IntPtr.Zero /* wParam */,
                    lParam: IntPtr.Zero /* lParam */);
            }
        }

        private void ExecuteEsc()
        {
            AssociatedObject?.Close();
        }

        /// <summary>
        /// Message handler to hook the window proc so we can intercept
        /// the message before the help system does
        /// </summary>
        static void Window_SourceInitialized(object sender, EventArgs e)
        {
            //Hook the WndProc() callback
            if (!(sender is Window win))
                return;

            // The hook needs the native handle, which exists only from SourceInitialized onward;
            // the handler is static, so every attached window gets the same WndProc.
            var src = HwndSource.FromHwnd(new WindowInteropHelper(win).Handle);
            src.AddHook(WndProc);
        }

        #endregion Event Handlers

        #region Utility Methods
        /// <summary>
        /// handle the window messages and set the handled flag to prevent the 
        /// framework logic from handling it again
        /// </summary>
        static IntPtr WndProc(IntPtr hwnd, int msg, IntPtr wParam, IntPtr lParam, ref bool handled)
        {
            if (msg == WM_COMMANDHELP)
            {
                handled = true;
                // Returning 1 with handled set keeps the message from reaching further hooks or
                // default processing; every other message returns zero unhandled and continues
                // normally.
                return new IntPtr(1);
            }

            return IntPtr.Zero;
        }

        private static void SetOwnerFocus(Window i_ChildWin)
        {
            var wih = new WindowInteropHelper(i_ChildWin);
            // A zero owner handle means there is no native owner, so nothing is sent.
            if (wih.Owner != IntPtr.Zero)
            {
                NativeMethods.SendMessage(
                    hWnd: wih.Owner /* hWnd */, 
                    Msg: NativeMethods.WM_SETFOCUS /* Msg */, 
                    wParam: IntPtr.Zero /* wParam */, 
                    lParam: IntPtr.Zero /* lParam */);
            }
        }
        #endregion Utility Methods
    }

}
