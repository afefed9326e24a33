/*
 * Shows a busy window on its own STA thread while the application's main window is disabled. The
 * static Run overloads forward to one lazily created instance. Init starts the thread, waits for
 * the window handle, disables the main window and sends the window the main window's bounds. Then
 * a dispatcher timer, the end of a supplied action, or CloseCurrentIndicator calls Stop. Stop
 * re-enables the main window, closes the window, aborts the thread and shows any exception text
 * logged in between.
 */
using System;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Interop;
using System.Windows.Media.Animation;
using System.Windows.Threading;
using UserControls.Services;
using System.Runtime.InteropServices;
using System.Threading;
using UserControls.BaseIf;

namespace UserControls.BusyIndicatorView
    {
    public class BusyService : ViewModelBase
        {
        #region public methods
        /// <summary>
        /// Init resets this flag and the cancel command sets it. Because it is static and public,
        /// code running under the indicator can read it.
        /// </summary>
        public static bool CancelRequest = false;

        /// <summary>
        /// Returns once the window is up. With displayTime 0 or more, a timer at ApplicationIdle
        /// priority stops the indicator after that many milliseconds. A negative value leaves it
        /// open until CloseCurrentIndicator is called.
        /// </summary>
        public static void Run(string busyText = "", bool transparent = true, int displayTime = 500, bool showCancelButton = false)
            {
            Current.RunInternal(busyText, transparent, displayTime, showCancelButton);
            }

        /// <summary>
        /// Runs action on the calling thread between Init and Stop, so the caller is blocked until
        /// the window has closed again. Stop runs even if the action throws.
        /// </summary>
        public static void Run(Action action, string busyText = "", bool transparent = true)
            {
            Current.RunInternal(action, busyText, transparent);
            }

        public static void CloseCurrentIndicator()
            {
            Current.Stop();
            }

        public static void Run(Func<BusyParms> action, string busyText = "", bool transparent = true)
            {
            Current.RunInternal(action, busyText, transparent);
            }
        #endregion //public methods

        #region singleton        
        IntPtr BusyWindowHandle_ = IntPtr.Zero;
        string ExceptionString_ = "";
        IntPtr ApplicationMainWindowHandle_ = IntPtr.Zero;

        /// <summary>
        /// Created on first access and reused afterwards, so every Run call shares the window,
        /// thread and handle fields below.
        /// </summary>
        public static BusyService Current
            {
            get
                {
                if (Current_ == null)
                    {
                    Current_ = new BusyService();
                    }

                return Current_;
                }
            }

        static BusyService Current_ { get; set; }

        BusyService()
            {
            if (Tools.DesignMode)
                {
                ShowBusy = true;
                ShowCancelButton = true;
                BusyText = "launching ...";
                NotifyTextVisibility = Visibility.Collapsed;
                }
            CommandCancel = new ViewModelRelayCommand(OnCancel);
            }

        void OnCancel(object o)
            {
            CancelRequest = true;
            }


        BusyWindow BusyWindow_;
        Thread BusyWindowThread_;

        #endregion //singleton

        #region ViewModelMethods       
        /// <summary>
        /// Access for ShowBusy variable to determine visibility of BusyWindow
        /// </summary>
        public bool ShowBusy
            {
            get
                {
                return ShowBusy_;
                }

            set
                {
                this.ShowBusy_ = value;
                this.NotifyChangedThis();
                }
            }
        bool ShowBusy_ = false;

        /// <summary>
        /// Set the message displayed on the BusyWindow
        /// </summary>
        public string BusyText
            {
            get
                {
                return BusyText_;
                }

            set
                {
                this.BusyText_ = value;
                this.NotifyChangedThis();
                }
            }
        string BusyText_;

        /// <summary>
        /// Access for ShowCancelButton_ variable to determine visibility of Cancel button on BusyWindow
        /// </summary>
        public bool ShowCancelButton
            {
            get
                {
                return ShowCancelButton_;
                }

            set
                {
                this.ShowCancelButton_ = value;
                this.NotifyChangedThis();
                }
            }
        bool ShowCancelButton_ = false;

        /// <summary>
        /// RelayCommand for Cancel button on BusyWindow
        /// </summary>
        public ViewModelRelayCommand CommandCancel { get; private set; }

        /// <summary>
        /// Access for NotifyText_ variable to set the message above the BusyWindow
        /// </summary>
        public string NotifyText
            {
            get
                {
                return NotifyText_;
                }

            set
                {
                this.NotifyText_ = value;
                this.NotifyChangedThis();
                }
            }
        string NotifyText_;

        /// <summary>
        /// Access for NotifyTextVisibility_ variable to determine visibility of the text above the BusyWindow
        /// </summary>
        public Visibility NotifyTextVisibility
            {
            get
                {
                return NotifyTextVisibility_;
                }

            set
                {
                this.NotifyTextVisibility_ = value;
                this.NotifyChangedThis();
                }
            }
        Visibility NotifyTextVisibility_;

        /// <summary>
        /// Access for NotifyTextEnabled_ variable to determine opacity of the text above the BusyWindow
        /// </summary>
        public bool NotifyTextEnabled
            {
            get
                {
                return NotifyTextEnabled_;
                }

            set
                {
                this.NotifyTextEnabled_ = value;
                this.NotifyChangedThis();
                }
            }
        bool NotifyTextEnabled_ = false;

        private void Init(string busyText, bool transparent, bool showCancelButton = false)
            {
            // Application.Current.MainWindow must be set; otherwise the exception is caught and
            // logged by RunInternal.
            ApplicationMainWindowHandle_ = new WindowInteropHelper(Application.Current.MainWindow).Handle;
            NotifyTextVisibility = Visibility.Hidden;
            NotifyTextEnabled = false;
            ShowBusy = false;
            ShowCancelButton = showCancelButton;
            CancelRequest = false;

            // A thread is built only when none is held. Stop clears the field, so each Run after a
            // Stop gets a new thread and window.
            if (BusyWindowThread_ == null)
                {
                BusyWindowThread_ = new System.Threading.Thread(() =>
                {
                    if (BusyWindowThread_.IsAlive)
                        {
                        // The window is created on this thread, so it belongs to this thread's
                        // dispatcher. Its Closed handler shuts that dispatcher down, which ends
                        // Dispatcher.Run below and lets the thread finish.
                        BusyWindow_ = new BusyWindow();
                        if (BusyWindow_ != null)
                            {
                            BusyWindow_.Closed += (s, e) => { System.Windows.Threading.Dispatcher.CurrentDispatcher.BeginInvokeShutdown(System.Windows.Threading.DispatcherPriority.Background); };
                            BusyWindow_.transparent = transparent;
                            BusyWindow_.Show();
                            }
                        // Pumps this thread's messages so the window can handle SendMessage calls
                        // from the thread that called Run.
                        System.Windows.Threading.Dispatcher.Run();
                        }
                })
                { Name = "BusyThread" };
                }

            // WPF windows need an STA thread, and a background thread does not keep the process
            // alive.
            if (BusyWindowThread_ != null && !BusyWindowThread_.IsAlive)
                {
                BusyWindowThread_.SetApartmentState(ApartmentState.STA);
                BusyWindowThread_.IsBackground = true;
                BusyWindowThread_.Start();
                }

            // Polls every 10 ms, at most 1000 times (about 10 seconds), until OnSourceInitialized
            // on the window thread has stored a handle.
            for (int i = 0; i < 1000; i++)
                {
                System.Threading.Thread.Sleep(10);
                if (BusyWindow_ != null && BusyWindow_.hWnd != IntPtr.Zero)
                    {
                    break;
                    }
                }
            // Without a handle, Stop resets everything and BusyWindowHandle_ stays zero. The
            // action overloads check that before running their work.
            if (BusyWindow_ == null || IntPtr.Zero == BusyWindow_.hWnd)
                {
                Stop();

                // Stop called if cannot create the BusyWindow_ due to a shutdown in progress.
                // Simple return.
                return;
                }
            BusyWindowHandle_ = BusyWindow_.hWnd;

            EnableWindow(ApplicationMainWindowHandle_, false);
            BusyText = busyText;
            ShowBusy = true;
            // Passes the main window's position and size in WPF units, and BusyWindow.Center
            // centres on it. For example, Left 100 and Width 800 with a 200-wide busy window give
            // Left 100 + (800 - 200) / 2 = 400.
            RECT rect = new RECT
                {
                Left = Application.Current.MainWindow.Left,
                Top = Application.Current.MainWindow.Top,
                Width = Application.Current.MainWindow.Width,
                Height = Application.Current.MainWindow.Height
                };
            // The RECT is copied to unmanaged memory because lParam can carry only a pointer.
            // SendMessage waits until the window thread has handled BUSY_SHOW.
            IntPtr rectPtr = Marshal.AllocHGlobal(Marshal.SizeOf(rect));
            Marshal.StructureToPtr(rect, rectPtr, true);
            SendMessage(BusyWindowHandle_, WM_COMMAND, BUSY_SHOW, rectPtr);
            }

        /// <summary>
        /// Re-reads the main window handle instead of using ApplicationMainWindowHandle_, so the
        /// main window is enabled again even when Init stopped before storing it.
        /// </summary>
        private void Stop()
            {
            EnableWindow(new WindowInteropHelper(Application.Current.MainWindow).Handle, true);
            ShowBusy = false;
            BusyText = "";

            // Sent synchronously, so the window has closed before its references are cleared and
            // its thread is aborted.
            SendMessage(BusyWindowHandle_, WM_COMMAND, BUSY_CLOSE, IntPtr.Zero);

            ApplicationMainWindowHandle_ = IntPtr.Zero;
            BusyWindowHandle_ = IntPtr.Zero;

            if (BusyWindow_ != null)
                {
                GC.SuppressFinalize(BusyWindow_);
                BusyWindow_ = null;
                }

            if (BusyWindowThread_ != null)
                {
                // The next Init then builds a new thread, because BusyWindowThread_ is null again.
                BusyWindowThread_.Abort();
                GC.SuppressFinalize(BusyWindowThread_);
                BusyWindowThread_ = null;
                }

            // Exception text recorded by a RunInternal overload is shown once, after the main
            // window is enabled again, and then cleared.
            if (!string.IsNullOrWhiteSpace(ExceptionString_))
                MessageBoxService.ShowError(ExceptionString_);
            ExceptionString_ = "";
            }
        #endregion //ViewModelMethods

        #region Windows api        
        /// <summary>
        /// WM_COMMAND is the standard Windows command message. BUSY_CLOSE and BUSY_SHOW travel in
        /// its wParam and must equal the constants in BusyWindow's WndProc.
        /// </summary>
        const uint WM_COMMAND = 0x0111;
        private const int WM_USER = 0x0400;
        private const int BUSY_CLOSE = WM_USER + 1000;
        private const int BUSY_SHOW = WM_USER + 1001;

        [DllImport("user32.dll")]
        static extern int SendMessage(IntPtr hWnd, uint Msg, int wParam, IntPtr lParam);
        [DllImport("user32.dll")]
        static extern int PostMessage(IntPtr hWnd, uint Msg, int wParam, IntPtr lParam);
        [DllImport("user32.dll")]
        static extern bool EnableWindow(IntPtr hWnd, bool bEnable);
        #endregion //Windows api

        #region BusyWindow build while idle
        /// <summary>
        /// A DispatcherTimer repeats, so it is stopped on its first tick, after Stop has closed the
        /// indicator.
        /// </summary>
        private void dispatcherTimer_Tick(object sender, EventArgs e)
            {
            var dispatcherTimer = sender as DispatcherTimer;
            if (dispatcherTimer != null)
                {
                Stop();
                dispatcherTimer.Stop();
                }
            }

        private void RunInternal(string busyText, bool transparent, int displayTime = 500, bool showCancelButton = false)
            {
            try
                {
                Init(busyText, transparent, showCancelButton);

                if (displayTime >= 0)
                    {
                    // No reference is kept: this constructor starts the timer, and the dispatcher
                    // holds it until dispatcherTimer_Tick stops it.
                    new DispatcherTimer(TimeSpan.FromMilliseconds(displayTime), DispatcherPriority.ApplicationIdle, dispatcherTimer_Tick, Application.Current.Dispatcher);
                    }
                }
            catch (Exception ex)
                {
                // The logged text is kept for Stop to display.
                ExceptionString_ = LoggingRequest.LogException(ex);
                }
            }
        #endregion //BusyWindow build while idle

        #region RunInternal methods to cover SP modes
        private void RunInternal(Action action, string busyText, bool transparent)
            {
            try
                {
                Init(busyText, transparent, false);

                // Skips the action when Init got no window handle; Stop in the finally block runs
                // either way.
                if (IntPtr.Zero != BusyWindowHandle_)
                    {
                    action();
                    }
                }
            catch (Exception ex)
                {
                ExceptionString_ = LoggingRequest.LogException(ex);
                }
            finally
                {
                Stop();
                }
            }

        /// <summary>
        /// parms stays null when the action throws or is skipped, and then the finally block shows
        /// no notification.
        /// </summary>
        private void RunInternal(Func<BusyParms> action, string busyText, bool transparent)
            {
            BusyParms parms = null;

            try
                {
                Init(busyText, transparent, false);

                if (IntPtr.Zero != BusyWindowHandle_)
                    {
                    parms = action();
                    }
                }
            catch (Exception ex)
                {
                ExceptionString_ = LoggingRequest.LogException(ex);
                }
            finally
                {
                // Present the toast before unwinding
                // Because once the unwind occurs you kill the message pump.                
                if (parms != null && parms.NotificationMode != NotificationMode.None && !string.IsNullOrWhiteSpace(parms.Notification))
                    {
                    // Sets ShowBusy false and shows the notification for NotificationTime
                    // milliseconds, then disables it and waits another 600 ms before Stop. Both
                    // waits block the calling thread while the window thread keeps running.
                    if (parms.NotificationMode == NotificationMode.InternalToast)
                        {
                        ShowBusy = false;
                        NotifyText = parms.Notification;
                        NotifyTextVisibility = Visibility.Visible;
                        NotifyTextEnabled = true;

                        System.Threading.Thread.Sleep(parms.NotificationTime);

                        NotifyTextEnabled = false;
                        System.Threading.Thread.Sleep(600);
                        }
                    else if (parms.NotificationMode == NotificationMode.MessageBox)
                        {
                        // The message box appears while the indicator is still open, and Stop runs
                        // after the call returns.
                        MessageBoxService.ShowInformation(parms.Notification, parms.NotificationTitle);
                        }
                    }

                // Dispose parms
                if (parms != null)
                    GC.SuppressFinalize(parms);

                // Unwind
                Stop();
                }
            }
        #endregion //RunInternal methods to cover SP modes
        }

    /// <summary>
    /// What a Func&lt;BusyParms&gt; action returns. A notification is shown only when
    /// NotificationMode is not None and Notification is not blank. NotificationTime is in
    /// milliseconds and is used only by InternalToast.
    /// </summary>
    public class BusyParms
        {
        public string NotificationTitle = "";
        public string Notification = "";
        public int NotificationTime = 2000;
        public NotificationMode NotificationMode = NotificationMode.None;

        public BusyParms(string notification
                       , NotificationMode notificationMode = NotificationMode.InternalToast
                       , int notificationTime = 2000)
            {
            this.Notification = notification;
            this.NotificationTime = notificationTime;
            this.NotificationMode = notificationMode;
            }

        public BusyParms(string notification
                       , string notificationTitle
                       , NotificationMode notificationMode = NotificationMode.InternalToast
                       , int notificationTime = 2000)
            {
            this.NotificationTitle = notificationTitle;
            this.Notification = notification;
            this.NotificationTime = notificationTime;
            this.NotificationMode = notificationMode;
            }
        }
    }
