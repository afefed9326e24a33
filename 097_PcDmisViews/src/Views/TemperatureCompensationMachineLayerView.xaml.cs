/*
 * A WPF window loaded from its markup. The view-model constructor makes that view model the data
 * source for every binding that inherits the window's DataContext.
 */
using System.Windows;

using PcDmisViewModels;

namespace PcDmisViews.Views
{
    /// <summary>
    /// Interaction logic for TemperatureCompensationMachineLayerView.xaml
    /// </summary>
    public partial class TemperatureCompensationMachineLayerView : Window
    {
        public TemperatureCompensationMachineLayerView()
        {
            InitializeComponent();
        }

        public TemperatureCompensationMachineLayerView(TemperatureCompensationMachineLayerViewModel viewModel) {
            // Assigning first means bindings resolve against the view model while elements are
            // created, not after.
            this.DataContext = viewModel;
            InitializeComponent();
        }
    }
}
