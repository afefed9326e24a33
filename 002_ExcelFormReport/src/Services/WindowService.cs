/*
 * Closes every open application window whose runtime type is exactly the given type; windows of
 * subclasses stay open.
 */
using System;
using System.Linq;
using System.Windows;

namespace ExcelFormReport.Services
{
    public static class WindowService
    {
        public static void CloseWindow(Type i_WindowType)
        {
            var windows = Application.Current.Windows.Cast<Window>()
                                .Where(window => window.GetType() == i_WindowType);
            foreach (var window in windows)
            {
                window.Close();
            }
        }
    }
}
