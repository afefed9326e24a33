/*
 * Relay command that runs the owner command's test over the current ROI using the chosen avoidance
 * mode and distance, then redraws the ROI. CanExecuteCommand always returns true, although the
 * view model still raises CanExecuteChanged for this command when DisplayCOPID changes. The wait
 * cursor is shown for the whole test and redraw.
 */
using Cannoli.v4_0.Base;
using Cannoli.Interfaces.ViewModels;
using Cannoli.v4_0.Commands;
using System.Windows.Input;
using SurfaceScan.Services;

namespace SurfaceScan.Views.MainView.Commands
{
    public class TestCommand : ITestCommand
    {
        public TestCommand()
        {

        }
        public MainViewModel ViewModel { get; set; }

        #region General Functions
        public IRelayCommand<object> Wire(IViewModel viewModel)
        {
            this.ViewModel = viewModel as MainViewModel;
            return new RelayCommand<object>(ExecuteCommand, CanExecuteCommand);
        }
        #endregion
        #region IRelayCanExecuteParamCommand<object>
        public bool CanExecuteCommand(object param)
        {
            return true;
        }
        #endregion
        #region IRelayExecuteParamCommand<object>
        public void ExecuteCommand(object param)
        {
            ViewModel.MainWindow.Cursor = Cursors.Wait;
            // All arguments come from the view model and not from the owner command, so the test
            // uses the dialog's unsaved edits.
            ViewModel.OwnerCommand.test(ViewModel.CenterOfROI.toPoint3(),
                                        ViewModel.ROIWidthInRoutineUnit,
                                        ViewModel.ROIHeightInRoutineUnit,
                                        ViewModel.AvoidanceMove,
                                        ViewModel.AvoidanceMoveDistance);
            DrawService.Redraw(ViewModel.OwnerCommand, ViewModel.CenterOfROI.toPoint3(), ViewModel.ROIWidthInRoutineUnit, ViewModel.ROIHeightInRoutineUnit);
            ViewModel.MainWindow.Cursor = Cursors.Arrow;
        }
        #endregion
    }
}
