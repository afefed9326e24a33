/*
 * Reads the main window's DPI to build factors that turn device pixels into WPF's 96-per-inch
 * units, and returns the pixel bounds of the screen holding that window.
 */
namespace StrategyEditorMainView.Views
{
    using System.Drawing;
    using System.Windows;
    using System.Windows.Interop;

    internal class MSEHelper
    {
        public static void GetScaleValues(ref double scaleX, ref double scaleY)
        {
            Graphics g = Graphics.FromHwnd(new WindowInteropHelper(Application.Current.MainWindow).Handle);
            // At 144 DPI the factor is 96/144, about 0.667, so pixel sizes multiplied by it become
            // WPF units.
            scaleX = 96f / g.DpiX;
            scaleY = 96f / g.DpiY;
        }

        public static Rectangle GetScreenBounds()
        {
            return System.Windows.Forms.Screen.FromHandle(new WindowInteropHelper(Application.Current.MainWindow).Handle).Bounds;
        }
    }
}
