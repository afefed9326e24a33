/*
 * Relay command that accepts the dialog. It checks the referenced point cloud, writes the view
 * model back into the owner command, hides the window as accepted, and refreshes the referred
 * point cloud. It is enabled only while DisplayCOPID is non-empty and the controller link is not
 * reported lost. The DisplayCOPID setter raises CanExecuteChanged so that this check runs again.
 */
using Cannoli.v4_0.Base;
using Cannoli.Interfaces.ViewModels;
using Cannoli.v4_0.Commands;
using System.Windows;
using System.Windows.Input;
using SurfaceScan.Properties;

namespace SurfaceScan.Views.MainView.Commands
{
    public class OkCreateCommand : IOkCreateCommand
    {
        public OkCreateCommand()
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
            return !string.IsNullOrEmpty(ViewModel.DisplayCOPID) 
                    && !ViewModel.OwnerCommand.isCommunicationWithControllorLost();
        }
        #endregion
        #region IRelayExecuteParamCommand<object>
        public void ExecuteCommand(object param)
        {
            ViewModel.MainWindow.Cursor = Cursors.Wait;
            if (ViewModel.continueIfReferencedCOPIsOkay())
            {
                // A clearance-plane move is inserted only when the setting is on and none exists
                // yet, so accepting the dialog again does not add a second one.
                if (ViewModel.IsClearancePlaneOn && !ViewModel.OwnerCommand.doesMoveClearPlaneExist())
                {
                    ViewModel.OwnerCommand.insertMoveClearancePlaneAbove();
                }
                // This is computed before SaveToCommand, which copies the ROI into the owner
                // command; afterwards isROIChanged would compare the command with itself.
                bool needToRedrawPointCloud = ViewModel.isROIChanged() || ViewModel.OwnerCommand.isAnySensorParameterChanged();
                ViewModel.SaveToCommand();
                // Edit mode is read before OK_Click hides the window, so the refresh is given the
                // state from before the dialog closed.
                bool wasInEditMode = ViewModel.OwnerCommand.isInEditMode();
                ViewModel.MainWindow.OK_Click();
                ViewModel.refreshReferredPointCloudIfRequired(needToRedrawPointCloud, wasInEditMode);
                ViewModel.OwnerCommand.clearTestData();
            }
            ViewModel.MainWindow.Cursor = Cursors.Arrow;
        }
        #endregion
    }
}
