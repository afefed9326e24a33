/*
 * Declares the WPF Application subclass for BladeScanRT, whose constructor does nothing.
 */
using System.Windows;

namespace BladeScanRT
{
    public class App : Application
    {
        public App()
        {
        }
    }

}
