/*
 * Closes open application windows by exact runtime type, for example to dismiss a dialog window.
 */
using System;
using System.Linq;
using System.Windows;
using System.Windows.Controls;
using Microsoft.Win32;
using CytaVik.Toolkit.PartProgram;


namespace MoveSet.Services
{
    public static class WindowService
    {
        /// <summary>
        /// Close window of specified type i_WindowType.
        /// </summary>
        /// <param name="i_WindowType">Window type</param>
        public static void CloseWindow(Type i_WindowType)
        {
            // Subclasses are not matched because the comparison uses the exact runtime type, and
            // every open window of that type is closed.
            foreach (var l_Window in Application.Current.Windows.Cast<Window>()
                                                                .Where(window => window.GetType() == i_WindowType))
            l_Window.Close();
        }
    }
}
