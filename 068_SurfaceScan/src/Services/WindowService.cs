/*
 * Closes every open window of exactly the given runtime type; the windows are copied to an array
 * first because closing removes them from Application.Current.Windows.
 */
using System;
using System.Linq;
using System.Windows;

namespace SurfaceScan.Services
{
    public static class WindowService
    {
        public static void CloseWindow(Type i_WindowType)
        {
            Window[] windows = Application.Current.Windows.Cast<Window>().ToArray();

            foreach (Window win in windows.Where(window => window.GetType() == i_WindowType))
            {
                win.Close();
            }
        }
    }
}
