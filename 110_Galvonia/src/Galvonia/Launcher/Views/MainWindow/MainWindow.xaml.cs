/*
 * Code-behind for the main launcher window: it records the UI dispatcher, creates its view model,
 * places the window on the configured monitor once loaded, and delays closing until the OnClose
 * storyboard has finished. The About text scroll animation is retargeted whenever the text's size
 * changes.
 */
using System.Windows;
using System.Windows.Input;
using System.Windows.Media.Animation;
using System.Windows.Threading;
using Microsoft.Expression.Interactivity.Core;
using Galvonia.Launcher.Models;
using Galvonia.Launcher.Services;

namespace Galvonia.Launcher.Views.MainWindow
{
    /// <summary>
    ///     Interaction logic for MainWindow.xaml
    /// </summary>
    public partial class MainWindow
    {
        #region Static Variables

        /// <summary>
        /// This is static and overwritten by every MainWindow that is constructed; it holds the
        /// application's dispatcher for code that has to get back to the UI thread.
        /// </summary>
        public static Dispatcher UiDispatcher { get; set; }

        #endregion

        /// <summary>
        /// Set once the close animation has started, so the Close call made when the animation
        /// completes goes through instead of being cancelled again.
        /// </summary>
        public bool IsClosing { get; set; }

        public MainWindow()
        {
            InitializeComponent();

            // Store off the main ui thread dispatcher
            UiDispatcher = Application.Current.Dispatcher;

            // This runs after layout; without a MainWindowViewModel as DataContext no target
            // monitor is known, so placement is skipped.
            Loaded += ( i_Sender, i_Args ) =>
                      {
                          var viewModel = DataContext as MainWindowViewModel;
                          if ( viewModel == null )
                          {
                              return;
                          }

                          // HACK: Fixes the problem where main window does not move to the correct monitor on first startup
                          WindowState = WindowState.Minimized;
                          Monitor.ActivateTargetMonitor( this, viewModel.Configuration.TargetMonitor );
                          WindowState = WindowState.Normal;
                      };

            Closing += ( i_Sender, i_Args ) =>
                       {
                           if ( IsClosing )
                           {
                               return;
                           }

                           // The first close is cancelled and the OnClose storyboard from the
                           // application's main window plays. Its Completed handler calls Close
                           // again, which re-enters this handler with IsClosing true and lets the
                           // close proceed.
                           var closedStoryboard = ( Storyboard ) Application.Current.MainWindow.FindResource( "OnClose" );
                           closedStoryboard.Completed += (i_Sender2, i_Args2) =>
                                                         {
                                                             Application.Current.MainWindow.Close();
                                                         };
                           closedStoryboard.Begin();
                           i_Args.Cancel = true;
                           IsClosing = true;
                       };

            DataContext = new MainWindowViewModel();
        }

        private void Grid_MouseUp( object sender, MouseButtonEventArgs e )
        {
        }

        private void AboutContent_SizeChanged( object sender, SizeChangedEventArgs e )
        {
            var easeAnimationView = ( ( Storyboard ) Resources[ "ScrollText" ] ).Children[ 0 ] as DoubleAnimationUsingKeyFrames;
            var animation = easeAnimationView.KeyFrames[ 1 ] as EasingDoubleKeyFrame;
            // The second key frame is the scroll end point. Content 300 px tall gives -320, which
            // moves the text fully past the top plus 20 px.
            animation.Value = -AboutContent.ActualHeight - 20;

            // Only start scrolling if the text is longer than the window
            if ( AboutContent.ActualHeight > AboutTextScroller.ActualHeight )
            {
                var scrollStoryboard = ( Storyboard ) Resources[ "ScrollText" ];
                scrollStoryboard.Begin();
            }
        }
    }
}
