/*
 * Code-behind for the temperature compensation execution layer view. The view-model constructor
 * sets DataContext before InitializeComponent, while the parameterless one leaves it unset.
 */
using System.Windows;
using PcDmisViewModels;

namespace PcDmisViews.Views
{
    /// <summary>
    /// Interaction logic for TemperatureCompensationExecutionLayerView.xaml
    /// </summary>
    public partial class TemperatureCompensationExecutionLayerView
    {
        public TemperatureCompensationExecutionLayerView()
        {
            InitializeComponent();
        }

        public TemperatureCompensationExecutionLayerView(
            TemperatureCompensationExecutionLayerViewModel viewModel)
        {
            DataContext = viewModel;
            InitializeComponent();
        }
    }
}
