/*
 * Shows the wait cursor until the dispatcher next goes idle. SetBusyState sets
 * Mouse.OverrideCursor and starts a zero-interval timer at ApplicationIdle priority, whose first
 * tick restores the cursor and stops the timer. IsBusy makes repeated calls do nothing while busy,
 * so only one timer runs at a time.
 */
using System;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Input;
using System.Windows.Interop;
using System.Windows.Media.Animation;
using System.Windows.Threading;

namespace UserControls.BusyIndicatorView
    {
    public static class UIServices
        {
        private static bool IsBusy;

        public static void SetBusyState()
            {
            SetBusyState(true);
            }

        private static void SetBusyState(bool busy)
            {
            if (busy != IsBusy)
                {
                IsBusy = busy;

                Mouse.OverrideCursor = busy ? Cursors.Wait : null;

                if (IsBusy)
                    new DispatcherTimer(TimeSpan.FromSeconds(0), DispatcherPriority.ApplicationIdle, dispatcherTimer_Tick, Application.Current.Dispatcher);
                }

            }

        private static void dispatcherTimer_Tick(object sender, EventArgs e)
            {
            var dispatcherTimer = sender as DispatcherTimer;

            if (dispatcherTimer != null)
                {
                SetBusyState(false);
                dispatcherTimer.Stop();
                }
            }
        }
    }
