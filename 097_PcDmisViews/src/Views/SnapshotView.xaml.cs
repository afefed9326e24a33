using PcDmisViewModels;
using System.Windows;
using System.Windows.Input;
using System.Windows.Threading;

namespace PcDmisViews.Views
{
    /// <summary>
    /// Interaction logic for SnapshotView.xaml
    /// </summary>
    public partial class SnapshotView : Window
    {
        #region Constructor
        public SnapshotView()
        {
            this.InitializeComponent();
        }

        public SnapshotView(SnapshotViewModel viewModel)
        {
            this.DataContext = viewModel;
            this.InitializeComponent();
            this.Loaded += SnapshotView_Loaded;
        }

        private void SnapshotView_Loaded(object sender, RoutedEventArgs e)
        {
            // Keyboard focus is queued at Input priority so that it runs after layout; it goes to
            // the text box, so the entry field keeps focus for typing.
            this.Dispatcher.BeginInvoke(DispatcherPriority.Input, new System.Action(() => { Keyboard.Focus(this.SnapShotTextBox); }));
            this.SnapShotTextBox.Focus();
        }
        #endregion
    }
}
