/*
 * Closes or hides launcher windows according to the configured close mode, and does nothing when
 * no WPF application is running.
 */
using System.Linq;
using System.Windows;
using Galvonia.Launcher.Models;
using NLog;

namespace Galvonia.Launcher.Services
{
    public static class WindowService
    {
        private static readonly Logger logger = LogManager.GetCurrentClassLogger();

        public static void CloseWindow( System.Type i_WindowType, ConfigurationModel i_Configuration )
        {
            // No current application, no close
            if ( Application.Current == null )
            {
                return;
            }

            logger.Trace( "Closing window with mode ({0})", i_Configuration.CloseMode );

            switch ( i_Configuration.CloseMode )
            {
                case ConfigurationModel.CloseModes.Close:
                    // The type comparison is exact, so subclasses are not matched; every open
                    // window of that precise type is closed.
                    foreach ( var window in Application.Current.Windows.Cast<Window>().Where( i_Window => i_Window.GetType() == i_WindowType ) )
                    {
                        logger.Trace( "Main window closing" );
                        window.Close();
                    }
                    break;
                case ConfigurationModel.CloseModes.Hide:
                    logger.Trace( "Main window now hidden" );
                    // Hide ignores i_WindowType and always collapses the application's main
                    // window. Modes other than Close and Hide take no action.
                    Application.Current.MainWindow.Visibility = Visibility.Collapsed;
                    break;
            }
        }
    }
}
