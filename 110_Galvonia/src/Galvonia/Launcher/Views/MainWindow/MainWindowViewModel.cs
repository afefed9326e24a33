using System;
using System.Diagnostics;
using System.IO;
using Galvonia.Launcher.Models;
using Galvonia.Launcher.Properties;
using Galvonia.Launcher.Services;
using Microsoft.Expression.Interactivity.Core;
using NLog;
using System.Reflection;
using System.Windows.Input;
using System.Windows.Media.Imaging;
using Galvonia.Launcher.Utilities;
using System.Windows;
using System.Threading;

namespace Galvonia.Launcher.Views.MainWindow
{
    public class MainWindowViewModel : MvvmViewModelBase, IConfigurationViewModel
    {
        private static readonly Logger logger = LogManager.GetCurrentClassLogger();

        #region Public Variables

        public ConfigurationModel.Mode CurrentMode
        {
            get { return _mode; }
            set
            {
                _mode = value;
                logger.Trace( "Setting mode to ({0})", value );
                RaisePropertyChanged( () => CurrentMode );
            }
        }

        private ConfigurationModel.Mode _mode;

        public ConfigurationModel Configuration
        {
            get { return _configuration; }
            set
            {
                _configuration = value;
                RaisePropertyChanged( () => Configuration );
            }
        }

        private ConfigurationModel _configuration;

        public string Copyright
        {
            get { return _copyright; }
            set
            {
                _copyright = value;
                RaisePropertyChanged( () => Copyright );
            }
        }

        private string _copyright;

        public ConfigurationModel.BusyBackgroundMode BusyBackgroundMode
        {
            get { return _busyBackgroundMode; }
            set
            {
                if ( _busyBackgroundMode != value )
                {
                    _busyBackgroundMode = value;
                    RaisePropertyChanged( () => BusyBackgroundMode );
                }
            }
        }

        private ConfigurationModel.BusyBackgroundMode _busyBackgroundMode;


        public bool BusyMessageHidden
        {
            get { return _busyMessageHidden; }
            set
            {
                if ( _busyMessageHidden != value )
                {
                    _busyMessageHidden = value;
                    RaisePropertyChanged( () => BusyMessageHidden );
                }
            }
        }

        private bool _busyMessageHidden;


        public bool CNMode
        {
            get { return _CNMode; }
            set
            {
                if ( _CNMode != value )
                {
                    _CNMode = value;
                    RaisePropertyChanged( () => CNMode );
                }
            }
        }

        private bool _CNMode;


        public bool TopMost
        {
            get { return _topMost; }
            set
            {
                if ( _topMost != value )
                {
                    _topMost = value;
                    RaisePropertyChanged( () => TopMost );
                }
            }
        }

        private bool _topMost;

        #endregion


        #region Commands

        public ICommand CloseCommand { get; set; }

        public ICommand LaunchLicensingExeCommand { get; set; }

        #endregion

        /// <summary>
        /// The main window's runtime type is captured once, so CloseCommand later closes windows of
        /// exactly that type. Configuration is read only when the command runs, so SetConfiguration
        /// must have been called by then.
        /// </summary>
        public MainWindowViewModel()
        {
            Type windowType = Application.Current.MainWindow.GetType();
            CloseCommand = new ActionCommand( () => { WindowService.CloseWindow( windowType, Configuration ); } );

            LaunchLicensingExeCommand = new ActionCommand( OnLaunchLicensingExe );
        }

        /// <summary>
        /// Topmost is cleared so the licensing program's window can come in front. WaitForExit then
        /// blocks the UI thread until that program ends, and when Process.Start returns null
        /// nothing is awaited. Topmost is set back to true afterwards.
        /// </summary>
        private void OnLaunchLicensingExe()
        {
            if ( !File.Exists( Configuration.LicensingExe ) )
            {
                MessageBox.Show( "The licensing program is missing or does not exist" );
                return;
            }

            Application.Current.MainWindow.Topmost = false;

            Process.Start( Configuration.LicensingExe )?.WaitForExit();

            Application.Current.MainWindow.Topmost = true;
        }

        /// <summary>
        /// Returns the same model it was given, after wiring OnTimerComplete into it. Only the
        /// About and WhatsNew modes keep the window on top; every other mode turns TopMost off.
        /// </summary>
        public ConfigurationModel SetConfiguration( ConfigurationModel i_ConfigurationModel )
        {
            Configuration = i_ConfigurationModel;
            Configuration.OnTimerComplete = OnTimerComplete;

            CurrentMode = Configuration.CurrentMode;
            BusyBackgroundMode = Configuration.BusyBackground;
            BusyMessageHidden = Configuration.BusyMessageHidden;
            CNMode = Configuration.CNMode;

            // Fix the icon if we can
            try
            {
                // Convert the file path into an absolute URI
                if ( !string.IsNullOrEmpty( Configuration.Icon ) )
                {
                    // The icon path is resolved relative to the executing assembly's folder, and
                    // Path.Combine returns it unchanged when it is already rooted. An empty Icon,
                    // or any failure to build the URI or decode the image, hides the window from
                    // the taskbar instead of throwing.
                    var iconUri = new Uri( Path.Combine( Path.GetDirectoryName( Assembly.GetExecutingAssembly().Location ), Configuration.Icon ),
                                           UriKind.RelativeOrAbsolute );

                    // Create a frame to extract the different size representations of that UI
                    var frame = BitmapFrame.Create( iconUri );

                    // Set the icon using the image source
                    Application.Current.MainWindow.Icon = frame;
                }
                else
                {
                    Application.Current.MainWindow.ShowInTaskbar = false;
                }
            }
            catch
            {
                Application.Current.MainWindow.ShowInTaskbar = false;
            }


            try
            {
                if ( Configuration.CNMode )
                {
                    Copyright = string.Format( Resources.Main_Copyright_CN, new FileInfo( Assembly.GetExecutingAssembly().Location ).CreationTime.Year );
                }
                else
                {
                    Copyright = string.Format( Resources.Main_Copyright, new FileInfo( Assembly.GetExecutingAssembly().Location ).CreationTime.Year );
                }
            }
            catch ( Exception ex )
            {
                Copyright = string.Format( Resources.Main_Copyright, "2016" );
                logger.Error( ex, "Could not get launcher created year" );
            }

            // Determine if we need to keep the main window always on top
            TopMost = Configuration.CurrentMode == ConfigurationModel.Mode.About || Configuration.CurrentMode == ConfigurationModel.Mode.WhatsNew;

            return Configuration;
        }

        /// <summary>
        /// BeginInvoke moves the close onto the dispatcher asynchronously, so this callback returns
        /// at once and CloseCommand runs on the UI thread.
        /// </summary>
        private void OnTimerComplete( object i_State )
        {
            logger.Trace( "Timer Complete" );
            Application.Current.Dispatcher.BeginInvoke( (Action) ( () => { CloseCommand.Execute (null); } ) );
        }
    }
}
