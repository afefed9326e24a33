/*
 * Opens the cut-CAD settings dialog as a modal child of the nominals window. The dialog edits a
 * copy of the owner's add-new-sections settings, and that copy is written back only if the dialog
 * is accepted. The owning view is disabled while the dialog is open. Wire stores the view model
 * and returns the relay command bound to it.
 */
using BladeScanRT.Views.CutCADSettingsView;
using Cannoli.v4_0.Base;
using Cannoli.Interfaces.ViewModels;
using Cannoli.v4_0.Commands;
using System.Windows;
using CytaVik.CustomCommands.Blade;

namespace BladeScanRT.Views.EditNominalsView.Commands
{
    public class CutCADSettingsCommand : ICutCADSettingsCommand, IRelayCanExecuteParamCommand<object>
    {
        public EditNominalsViewModel ViewModel { get; set; }

        public void ExecuteCommand(object i_obj)
        {
            CutCADSettingsViewModel cutCADVM = new CutCADSettingsViewModel(ViewModel.OwnerCommand);
            cutCADVM.EditNominalsViewModel = ViewModel;
            cutCADVM.DisplayPrecision = ViewModel.DisplayPrecision;
            // Edits go to this copy, so cancelling the dialog leaves the owner's settings as they
            // were.
            cutCADVM.AddNewSectionsSettings.copyValuesFrom(ViewModel.AddNewSectionsSettings);

            CutCADSettingsView.CutCADSettingsView cutCADView = new CutCADSettingsView.CutCADSettingsView(cutCADVM);
            cutCADView.Owner = ViewModel.MyView;

            ViewModel.IsViewDisabled = true;
            // ShowDialog returns a nullable bool, so only an explicit true commits; false or null
            // discards the edits.
            if (cutCADView.ShowDialog() == true)
            {
                ViewModel.AddNewSectionsSettings.copyValuesFrom(cutCADVM.AddNewSectionsSettings);
            }
            ViewModel.IsViewDisabled = false;
        }

        public bool CanExecuteCommand(object i_obj)
        {
            return true;
        }

        public IRelayCommand<object> Wire(IViewModel i_Vm)
        {
            ViewModel = i_Vm as EditNominalsViewModel;
            return new RelayCommand<object>(ExecuteCommand, CanExecuteCommand);
        }
    }
}
