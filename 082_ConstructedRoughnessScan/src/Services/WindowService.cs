/*
 * Closes every open application window whose runtime type exactly equals the given type;
 * subclasses stay open, and nothing happens if none match.
 */
using System;
using System.Linq;
using System.Windows;

namespace ConstructedRoughnessScan.Services
{
    public static class WindowService
    {
        public static void CloseWindow(Type i_WindowType)
        {
            var allWindows = Application.Current.Windows.Cast<Window>()
                .Where(window => window.GetType() == i_WindowType);

            foreach(var window in allWindows)
            {
                window.Close();
            }
        }
    }
}
