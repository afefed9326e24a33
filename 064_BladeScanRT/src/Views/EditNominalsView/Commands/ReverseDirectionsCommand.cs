/*
 * A relay command that asks the view to reverse the point direction. It is enabled only while a
 * section is selected, and Wire binds it to the nominals view model.
 */
using Cannoli.v4_0.Base;
using Cannoli.Interfaces.ViewModels;
using Cannoli.v4_0.Commands;

namespace BladeScanRT.Views.EditNominalsView.Commands
{
    public class ReverseDirectionsCommand : IReverseDirectionsCommand, IRelayCanExecuteParamCommand<object>
    {
        public EditNominalsViewModel ViewModel { get; set; }

        public void ExecuteCommand(object i_obj)
        {
            ViewModel.MyView.reverseDirection();
        }

        public bool CanExecuteCommand(object i_obj)
        {
            return (ViewModel.SelectedSection == null) ? false : true;
        }

        public IRelayCommand<object> Wire(IViewModel i_Vm)
        {
            ViewModel = i_Vm as EditNominalsViewModel;
            return new RelayCommand<object>(ExecuteCommand, CanExecuteCommand);
        }
    }
}
