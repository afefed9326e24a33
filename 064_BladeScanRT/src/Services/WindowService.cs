/*
 * Closes every open application window whose runtime type equals the given type exactly; windows
 * of derived types stay open.
 */
using System;
using System.Linq;
using System.Windows;

namespace BladeScanRT.Services
{
    public static class WindowService
    {
        public static void CloseWindow(Type i_WindowType)
        {
            foreach (var window in Application.Current.Windows.Cast<Window>().Where(window => window.GetType() == i_WindowType))
            {
                window.Close();
            }
        }
    }
}
