using System;
using System.Windows;
using System.Windows.Interop;

namespace PcDmisShared.Extensions
{
    public static class WindowExtensions
    {
        /// <summary>
        /// Shows a managed window owned by the host's native window: modal when asked, else
        /// modeless.
        /// </summary>
        public static void ShowWindow(this Window i_Window, IntPtr i_Parent, bool i_IsModal)
        {
            // Setting the owner before showing keeps the window above the native parent and
            // lets it minimize with it.
            WindowInteropHelper helper = new WindowInteropHelper(i_Window);
            helper.Owner = i_Parent;

            if (i_IsModal)
                i_Window.ShowDialog();
            else
                i_Window.Show();
        }
    }
}
