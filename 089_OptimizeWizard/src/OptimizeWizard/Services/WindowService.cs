/*
 * Closes every open window of the current application whose runtime type matches the given type.
 */
using System;
using System.Linq;
using System.Windows;
using System.Windows.Controls;


namespace OptimizeWizard.Services
{
    public static class WindowService
    {
        /// <summary>
        /// The match is on exact type, so windows of a subclass of i_WindowType stay open.
        /// </summary>
        public static void CloseWindow(Type i_WindowType)
        {
            // Close all specific windows such as MessageBox
            foreach (Window window in Application.Current.Windows.Cast<Window>().Where(window => window.GetType() == i_WindowType))
            {
                window.Close();  
            }
        }
    }
}
