/*
 * Shows a WPF window modelessly, first making the given native window handle its owner.
 */
using System.Windows;
using System.Windows.Interop;

namespace GeometricToleranceView
{
  public static class WindowHelper
  {
    public static void ShowWindow(Window inWindow, nint parent)
    {
        WindowInteropHelper lHelper = new WindowInteropHelper(inWindow);

        // Set before Show, so the window opens already owned by the parent handle.
        lHelper.Owner = parent;

        inWindow.Show();
    }
    
  }
}
