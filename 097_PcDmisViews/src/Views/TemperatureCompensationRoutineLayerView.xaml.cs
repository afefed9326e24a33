using System.Windows;
using PcDmisViewModels;

namespace PcDmisViews.Views
{
    /// <summary>
    /// Interaction logic for TemperatureCompensationRoutineLayerView.xaml
    /// </summary>
    public partial class TemperatureCompensationRoutineLayerView
    {
        /// <summary>
        /// Kept in a field so the Loaded handler can reach the view model without casting
        /// DataContext.
        /// </summary>
        private readonly TemperatureCompensationRoutineLayerViewModel _viewModel;

        /// <summary>
        /// Registers no Loaded handler, so onWindowLoaded is never called for this instance.
        /// </summary>
        public TemperatureCompensationRoutineLayerView()
        {
            InitializeComponent();
        }

        public TemperatureCompensationRoutineLayerView(
            TemperatureCompensationRoutineLayerViewModel viewModel)
        {
            DataContext = _viewModel = viewModel;

            InitializeComponent();

            // Deferred to Loaded so the view model acts only once the window and its controls
            // exist.
            Loaded += RootWindowLoaded;
        }


        private void RootWindowLoaded(object sender, RoutedEventArgs e)
        {
#if NATIVE_HOST // left out: the loaded notice goes to the host's native logic
            _viewModel.onWindowLoaded();
#endif
        }
    }
}
