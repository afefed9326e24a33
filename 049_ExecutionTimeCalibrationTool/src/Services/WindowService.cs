using System;
using System.Linq;
using System.Runtime.InteropServices;
using System.Windows;
using System.Windows.Threading;

namespace ExecutionTimeCalibrationTool.Services
{
    /// <summary>
    /// Static helpers for WPF windows and for locating the PC-DMIS main window through Win32.
    /// </summary>
    public static class WindowService
    {
        [DllImport("user32.dll", EntryPoint = "FindWindow")]
        public static extern int FindWindow(string className, string windowName);

        /// <summary>
        /// Close all windows of commited type.
        /// </summary>
        public static void CloseWindow(Type i_WindowType)
        {
            foreach (Window window in Application.Current.Windows.Cast<Window>().Where(i_Window => i_Window.GetType() == i_WindowType))
                window.Close();
        }

        /// <summary>
        /// Wait for the current process, under the window thread, to finish.
        /// </summary>
        public static void DoEvent()
        {
            // Invoking an empty delegate at Render priority blocks until queued work at that
            // priority or higher has run, so pending layout and render updates reach the screen.
            Application.Current.Dispatcher.Invoke(DispatcherPriority.Render, new Action(delegate { }));
        }

        /// <summary>
        /// Gets the PC-DMIS handle without PC-DMIS reference.
        /// </summary>
        /// <returns>PC-DMIS handle.</returns>
        public static int GetPcdmisWindowHandle()
        {
            // Looks the window up by class name only; FindWindow returns zero when no such window
            // exists.
            return FindWindow("CytaVikIncPC-DMISWndclass", null);
        }
    }

}
