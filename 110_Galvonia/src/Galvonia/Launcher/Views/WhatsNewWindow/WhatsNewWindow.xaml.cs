/*
 * Shows the What's New window only briefly. Once it has loaded and the dispatcher is idle, it runs
 * the view model's ShowCommand, which opens the configured URL and closes the window. Closing this
 * window shuts down the whole application.
 */
using System;
using System.Windows;
using System.Windows.Threading;

namespace Galvonia.Launcher.Views.WhatsNewWindow
{
    /// <summary>
    ///     Interaction logic for WhatsNewWindow.xaml
    /// </summary>
    public partial class WhatsNewWindow
    {
        public WhatsNewWindow()
        {
            InitializeComponent();

            var whatsNewWindowViewModel = new WhatsNewWindowViewModel();
            DataContext = whatsNewWindowViewModel;

            Loaded += ( i_Sender, i_Args ) =>
            {
                // ApplicationIdle priority lets pending layout and rendering finish before the
                // command runs.
                Dispatcher.BeginInvoke( DispatcherPriority.ApplicationIdle, (Action) (
                    () =>
                    {
                        whatsNewWindowViewModel.ShowCommand.Execute( null );
                    } ) );
                 };

            Closing += ( i_Sender, i_Args ) => Application.Current.Shutdown();
        }
    }
}
