using System;
using System.Windows;
using System.ComponentModel;
using PcDmisViewModels;
using System.Windows.Input;

namespace PcDmisViews.Views
{
    /// <summary>
    /// Interaction logic for ProgressPieView.xaml
    /// </summary>
    public partial class ProgressPieView : Window
    {
        BackgroundWorker bw = new BackgroundWorker();

        private ProgressPieViewModel viewModel;

        /// <summary>
        /// Counts completion and Closing events so only the first one acts. On a normal finish,
        /// completion sees 1 and closes, then Closing sees 1 and skips cancellation.
        /// </summary>
        private int closingCalls;

        public ProgressPieView()
        {
            InitializeComponent();
            closingCalls = 0;
        }

        /// <summary>
        /// Only this constructor sets viewModel, which the worker uses.
        /// </summary>
        public ProgressPieView(ProgressPieViewModel _viewModel)
        {
            DataContext = _viewModel;
            viewModel = _viewModel;
            InitializeComponent();
            closingCalls = 0;
        }

        private void Window_Loaded(object sender, RoutedEventArgs e)
        {
            bw.WorkerReportsProgress = true;
            bw.WorkerSupportsCancellation = true;

            bw.DoWork += new DoWorkEventHandler(Bw_DoWork);
            bw.RunWorkerCompleted += new RunWorkerCompletedEventHandler(Bw_RunWorkerCompleted);
            bw.RunWorkerAsync();
        }

        private void Bw_RunWorkerCompleted(object sender, RunWorkerCompletedEventArgs e)
        {
            closingCalls++;
            if (closingCalls == 1)
            {
                if (e.Error != null)
                {
                    MessageBox.Show(this, e.Error.Message, Title, MessageBoxButton.OK, MessageBoxImage.Error);
                }
                Close();
            }
        }

        /// <summary>
        /// Runs on a worker thread, not the UI thread.
        /// </summary>
        private void Bw_DoWork(object sender, DoWorkEventArgs e)
        {
#if NATIVE_HOST // left out: the file is processed by the host's native logic
            viewModel.processFile();
#endif
        }

        private void OnWindowClosing(object sender, CancelEventArgs e)
        {
            if (bw != null && bw.WorkerSupportsCancellation == true && closingCalls == 0)
            {
                // DoWork never checks CancellationPending, so stopProcess is what halts
                // processFile.
#if NATIVE_HOST // left out: the file is processed by the host's native logic
                viewModel.stopProcess();
#endif
                bw.CancelAsync();
                bw.Dispose();
                bw = null;
                GC.Collect();
            }
            closingCalls++;
        }

        private void CloseCommandBinding_Executed(object sender, ExecutedRoutedEventArgs e)
        {
            Close();
        }

    }
}
