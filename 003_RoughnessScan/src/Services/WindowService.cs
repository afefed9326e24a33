/*
 * Closes every open application window whose runtime type exactly equals the given type; windows
 * of derived types are not matched.
 */
using System;
using System.Linq;
using System.Windows;

namespace RoughnessScan.Services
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
