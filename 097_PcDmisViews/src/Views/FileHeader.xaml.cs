using System;
using System.Diagnostics;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Input;
using System.Windows.Threading;
using System.Windows.Interop;
using System.Runtime.InteropServices;
using PcDmisViewModels;
using PcDmisShared;
namespace PcDmisViews.Views
{
    /// <summary>
    /// Interaction logic for FileHeader.xaml
    //  Purpose of this window is to enter part name
    /// </summary>
    public partial class FileHeader : Window
    {
        WindowInteropHelper helper;
        public FileHeader()
        {
            this.InitializeComponent();
        }

        /// <summary>
        /// DataContext is assigned before InitializeComponent so bindings see the view model at
        /// once.
        /// </summary>
        public FileHeader(FileHeaderViewModel viewModel)
        {
            this.DataContext = viewModel;

            this.InitializeComponent();
            this.Loaded += new RoutedEventHandler(this.FileHeader_Loaded);
            this.helper = new WindowInteropHelper(this);

        }

        #region Events

        /// <summary>
        /// Fired when FileHeader window loaded
        /// </summary>
        /// <param name="sender">Sender object</param>
        /// <param name="e">RoutedEventArgs</param>
        private void FileHeader_Loaded(object sender, RoutedEventArgs e)
        {
            // Keyboard focus is queued at Input priority, so it runs after the direct Focus call
            // below; it goes to the part name box, so typing reaches that box.
            this.Dispatcher.BeginInvoke(DispatcherPriority.Input, new Action(() => Keyboard.Focus(this.PartNameTextBox)));
            this.PartNameTextBox.Focus();
            
        }

        #endregion

        #region DllImports

        [DllImport("wininet.dll")]
        private extern static bool InternetGetConnectedState(out int Description, int ReservedValue);

        #endregion

        #region EventHandlers
        /// <summary>
        /// Fired when the info button is clicked
        /// </summary>
        /// <param name="sender">Sender object</param>
        /// <param name="e">RoutedEventArgs</param>
        private void InfoButton_OnClick(object sender, RoutedEventArgs e)
        {
            // The help link opens only when the connection check reports online.
            if (CheckNet())
            {
                Process.Start(PcDmisShared.Properties.Resources.ProtectInfoHyperlinkURL);
            }
            else
            {
                // Otherwise a message is posted to the owner window handle with the given
                // arguments; the owner must be set for it to be received.
                NativeMethods.PostMessage(helper.Owner, 0x0365, System.IntPtr.Zero, (System.IntPtr)(130710));
            }
        }

        #endregion

        /// <summary>
        /// Returns the InternetGetConnectedState result; the description flags are discarded.
        /// </summary>
        public static bool CheckNet()
        {
            int desc;
            return InternetGetConnectedState(out desc, 0);
        }
    }
}
