/*
 * Closes every open window whose runtime type equals the given type exactly; derived window types
 * are not matched.
 */
using System;
using System.Linq;
using System.Windows;

namespace CalFileCreator.Services
{
    public static class WindowService
    {
        public static void CloseWindow(Type i_WindowType)
        {
            var windows = Application.Current.Windows.Cast<Window>().Where(i_Window => i_Window.GetType() == i_WindowType);
            foreach (var window in windows)
            {
                window.Close();
            }
        }
    }
}
