/*
 * Passes the window and view model to the dialog automation base, keeps a routine-layer cast of
 * the view model, and builds the automation item list during construction.
 */
using PcDmisViewModels;
using System.Windows;
using System.Windows.Controls;
using WpfDialogAutomation_Support;

namespace PcDmisViewAutomationHelpers
{
    public class TemperatureCompensationRoutineLayerViewAutomationHelper : WpfDialogAutomationSupport
    {
        TemperatureCompensationRoutineLayerViewModel layerViewModel;
        public TemperatureCompensationRoutineLayerViewAutomationHelper(Window i_WpfDialogWiew, IPcDmisViewModel i_WpfDialogViewModel)
            : base(i_WpfDialogWiew, i_WpfDialogViewModel)
        {
            layerViewModel = i_WpfDialogViewModel as TemperatureCompensationRoutineLayerViewModel;
            try
            {
                InitializeDialogItemsList();
            }
            catch
            {
                // A constructor that throws hands back no object to dispose, so any items already
                // built are released here before the exception is rethrown.
                Dispose(true);
                throw;
            }
        }
    }
}
