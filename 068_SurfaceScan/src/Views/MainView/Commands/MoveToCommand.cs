/*
 * Relay command that moves the machine to the centre of the view model's region of interest and
 * then redraws the region at that point. Wire stores the view model and returns a RelayCommand
 * bound to ExecuteCommand and CanExecuteCommand, so it must run before the command is used. The
 * command is always enabled.
 */
using Cannoli.v4_0.Base;
using Cannoli.Interfaces.ViewModels;
using Cannoli.v4_0.Commands;
using System.Windows.Input;
using SurfaceScan.Services;

namespace SurfaceScan.Views.MainView.Commands
{
    public class MoveToCommand : IMoveToCommand
    {
        public MoveToCommand()
        {

        }
        public MainViewModel ViewModel { get; set; }

        #region General Functions
        public IRelayCommand<object> Wire(IViewModel viewModel)
        {
            // ViewModel stays null if the view model passed in is not a MainViewModel.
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
            // The wait cursor covers both the move and the redraw and is set back to the arrow
            // afterwards.
            ViewModel.MainWindow.Cursor = System.Windows.Input.Cursors.Wait;
            ViewModel.OwnerCommand.moveTo(ViewModel.CenterOfROI.toPoint3());
            // The redraw uses the same centre with the current width and height in routine units,
            // so the drawn ROI stays in step with the move.
            DrawService.Redraw(ViewModel.OwnerCommand, ViewModel.CenterOfROI.toPoint3(), ViewModel.ROIWidthInRoutineUnit, ViewModel.ROIHeightInRoutineUnit);
            ViewModel.MainWindow.Cursor = Cursors.Arrow;
        }
        #endregion
    }
}
