/*
 * Hands a WPF window and its view model to the shared dialog automation base, and keeps the view
 * model cast to the machine-layer type, or null when it is another type.
 */
using PcDmisViewModels;
using System.Windows;
using WpfDialogAutomation_Support;

namespace PcDmisViewAutomationHelpers
{
    public class TemperatureCompensationMachineLayerViewAutomationHelper : WpfDialogAutomationSupport
    {
        TemperatureCompensationMachineLayerViewModel layerViewModel;
        public TemperatureCompensationMachineLayerViewAutomationHelper(Window i_WpfDialogWiew, IPcDmisViewModel i_WpfDialogViewModel)
            : base(i_WpfDialogWiew, i_WpfDialogViewModel)
        {
            layerViewModel = i_WpfDialogViewModel as TemperatureCompensationMachineLayerViewModel;
        }
    }
}
