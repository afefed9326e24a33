/*
 * Busy window that runs on its own thread and is driven by window messages. Once the handle
 * exists, OnSourceInitialized stores it in hWnd and hooks WndProc. WndProc closes the window on
 * BUSY_CLOSE, and on BUSY_SHOW it restyles the window and centres it on the RECT passed in lParam.
 */
using System;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Interop;
using System.Windows.Media;
using System.Windows.Media.Animation;
using System.Windows.Threading;
using UserControls.Services;
using System.Runtime.InteropServices;

namespace UserControls.BusyIndicatorView
{
    /// <summary>
    /// Interaction logic for BusyWindow.xaml
    /// </summary>
    internal partial class BusyWindow : Window
    {
        #region Windows messages
        const uint WM_COMMAND = 0x0111;
        private const int WM_USER = 0x0400;
        private const int BUSY_CLOSE = WM_USER + 1000;
        private const int BUSY_SHOW = WM_USER + 1001;

        public IntPtr hWnd;
        #endregion //Windows messages

        #region fields
        /// <summary>
        /// Read once, when the class is first used, from the application's shared resources. The
        /// resource must exist and parse as a colour, or the type cannot initialise.
        /// </summary>
        private static Color ColorDepth5 = (Color)ColorConverter.ConvertFromString(Application.Current.Resources["BackgroundDepth5"].ToString());
        #endregion //fields

        #region Constructor
        /// <summary>
        /// BusyWindow_ parameterless constructor.
        /// </summary>                
        public BusyWindow()
            {
            InitializeComponent();
            }
        #endregion //Constructor

        #region properties
        public bool transparent { get; set; }
        #endregion //properties

        protected override void OnSourceInitialized(EventArgs e)
            {
            base.OnSourceInitialized(e);
            (PresentationSource.FromVisual(this) as HwndSource).AddHook(WndProc);

            // hWnd stays zero until this point, and BusyService polls it to know the window can
            // take messages.
            hWnd = new WindowInteropHelper(this).Handle;
            }

        private IntPtr WndProc(IntPtr hwnd, int msg, IntPtr wParam, IntPtr lParam, ref bool handled)
            {
            if (msg == WM_COMMAND)
                {
                switch ((int)wParam)
                    {
                    case BUSY_CLOSE:
                        Close();
                        // handled is left false, so the message still goes on to default window
                        // processing.
                        return (IntPtr)1;
                    case BUSY_SHOW:
                        Center(lParam);
                        return (IntPtr)1;
                    default:
                        break;
                    }
                }
            return IntPtr.Zero;
            }

        private void Center(IntPtr rcParent)
            {
            if (!transparent)
                {
                this.BorderThickness = new Thickness(1);
                this.Background = new SolidColorBrush(ColorDepth5);
                }
            else
                {
                this.BorderThickness = new Thickness(0);
                this.Background = new SolidColorBrush() { Opacity = 1 };
                }

            // lParam points to memory owned by the sender, which stays blocked in SendMessage
            // while this runs. Left and Top centre the window on that rectangle using its current
            // ActualWidth and ActualHeight.
            RECT rect = (RECT)Marshal.PtrToStructure(rcParent, typeof(RECT));
            this.Left = rect.Left + ((rect.Width - this.ActualWidth) / 2);
            this.Top = rect.Top + ((rect.Height - this.ActualHeight) / 2);
            }
        }
}
