/*
 * Shows a busy overlay while work runs. Run disables the main window through the Win32
 * EnableWindow call, shows the busy text, runs the action on the thread pool and waits, then
 * restores everything in finally. Run is static and reaches the view model through current, the
 * most recently constructed instance, so one must exist before Run is called.
 */
using System;
using System.Runtime.InteropServices;
using System.Threading.Tasks;
using System.Windows;
using System.Windows.Interop;
using Interfaces = UserControls.BusyIndicatorViewIf;

namespace UserControls.BusyIndicatorView
{
    internal sealed class BusyIndicatorViewControlViewModel : BaseView.ViewModelControlBase
    {
        #region attributes

        private static BusyIndicatorViewControlViewModel current;
        private readonly Interfaces.IViewModelBusyIndicator ViewModelBusyIndicator;

        [DllImport("user32.dll", EntryPoint = "EnableWindow")]
        private static extern bool EnableWindow(IntPtr hWnd, bool bEnable);

        #endregion attributes

        #region properties

        protected override string ViewModelMediatorId
        {
            get => "BusyIndicatorViewControlViewModel";
        }

        #endregion properties

        #region constructors

        #region public

        public BusyIndicatorViewControlViewModel()
        {
            ViewModelBusyIndicator = new Interfaces.ViewModelBusyIndicator();
            ViewModel = ViewModelBusyIndicator;
            current = this;
            ViewModelBusyIndicator.ShowBusy = false;
        }

        #endregion public

        #region protected

        protected override void Loaded()
        {
        }

        protected override void UnLoaded()
        {
        }

        #endregion protected

        #region internal

#pragma warning disable CA1822 // Mark members as static
        public static async Task Run(Action action, string BusyText = "", int millisToWait = int.MaxValue)
#pragma warning restore CA1822 // Mark members as static
        {
            var windowHandle = new WindowInteropHelper(Application.Current.MainWindow).Handle;
            try
            {
                _ = EnableWindow(windowHandle, false);
                current.ViewModelBusyIndicator.BusyText = BusyText;
                current.ViewModelBusyIndicator.ShowBusy = true;
                var background = Task.Run(action);
                // The wait happens on another pool thread, so the UI stays responsive.
                // ConfigureAwait(true) returns to the caller's context for the finally block. If
                // millisToWait elapses, Run returns while the action may still be running. An
                // exception from the action surfaces as an AggregateException after cleanup.
                await Task.Run(() => background.Wait(millisToWait)).ConfigureAwait(true);
            }
            finally
            {
                // Cleanup runs after success, timeout or failure, so the overlay is hidden and the
                // window re-enabled in each case.
                current.ViewModelBusyIndicator.ShowBusy = false;
                current.ViewModelBusyIndicator.BusyText = "";
                _ = EnableWindow(windowHandle, true);
            }
        }

        protected override void SetData(object obj)
        {
            throw new NotImplementedException();
        }

        #endregion internal

        #endregion constructors
    }
}
