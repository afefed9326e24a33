/*
 * Moves a window over a chosen monitor's working area and locks its size. A target of -1 picks the
 * first non-primary screen when several exist and leaves the window where it is when there is only
 * one. Any other index selects that screen, falling back to the primary screen when the index is
 * past the end.
 */
using System.Linq;
using System.Windows;
using System.Windows.Forms;

namespace Galvonia.Launcher.Services
{
    public static class Monitor
    {
        public static void ActivateTargetMonitor( Window i_RootWindow, int i_TargetMonitor )
        {
            Screen targetScreen;

            var usePrimaryScreen = false;
            if ( i_TargetMonitor == -1 )
            {
                // Find the non primary screen if there are 2 screens
                targetScreen = Screen.AllScreens.Length > 1
                    ? Screen.AllScreens.First( i_Screen => !i_Screen.Primary )
                    : Screen.PrimaryScreen;

                // Force overlay mode if there is only 1 screen
                usePrimaryScreen = Screen.AllScreens.Length == 1;
            }
            else
            {
                // For example, with two screens a target of 5 is out of range, so the window is
                // fitted to the primary screen's working area.
                targetScreen = Screen.AllScreens.Length > i_TargetMonitor
                    ? Screen.AllScreens[i_TargetMonitor]
                    : Screen.PrimaryScreen;
            }


            // Move the window to the correct monitor!
            if ( !usePrimaryScreen )
            {
                i_RootWindow.Top = targetScreen.WorkingArea.Top;
                i_RootWindow.Left = targetScreen.WorkingArea.Left;
                i_RootWindow.Width = targetScreen.WorkingArea.Width;
                i_RootWindow.Height = targetScreen.WorkingArea.Height;
                i_RootWindow.ResizeMode = ResizeMode.NoResize;
            }
        }
    }
}
